' Sets up the Sales folder, which pairs a SalesDataProvider with Sale items and shows them in a
' SalesGridEXView grid with details and tabs panels. The constructor assigns names, load mode,
' images and features before building controls. AddNew runs a modal SalesDataForm on a fresh Sale
' and adds it to the provider only when the dialog returns OK.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class SalesFolder
  Inherits ApplicationFolder(Of SalesDataProvider, BusinessLayer.Sale)

  Public Sub New()
    Me.mFolderName = cFolderName
    Me.mItemName = cItemName
    Me.mLoadMode = FolderLoadMode.Always
    Me.ImageIndex = MainForm.SalesImageIndex
    Me.ItemImageIndex = MainForm.SalesImageIndex
    Me.LargeImageIndex = MainForm.SalesLargeImageIndex
    ' Offers the new-item command and the tabs and details panels; GetDetailsControlType and
    ' GetTabsControlType below supply the control types for those two panels.
    Me.mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.DetailsPanel
    Me.InitializeControls()
  End Sub

  Private Const cFolderName As String = "Sales"
  Private Const cItemName As String = "Sale"

  Public Overrides ReadOnly Property ObjectTypeID As ObjectTypeID
    Get
      Return CommonData.ObjectTypeID.SaleID
    End Get
  End Property

  Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
    Select Case viewType
      Case ContentViewType.GridView
        Return GetType(SalesGridEXView)
      Case Else
        Return MyBase.GetTypeOfView(viewType)
    End Select
  End Function

  Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean
    Dim saleItem As BusinessLayer.Sale = BusinessLayer.Sale.NewSale
    saleItem.IsInteractive = True
    UpdateNewItem(saleItem)
    Dim ok As Boolean
    Using uow As New UiBindHost
      Using dataForm As New SalesDataForm(DataFormMode.AddNew)
        dataForm.UIBindHost = uow
        dataForm.Text = "New Sale"
        dataForm.DataSource = saleItem
        ok = (dataForm.ShowDialog(parentFrm) = DialogResult.OK)
      End Using
      ' On any result other than OK, the new Sale is discarded and the provider is left unchanged;
      ' the dialog is already disposed before the item is appended.
      If ok Then
        AppendToDataProvider(saleItem)
        Return True
      Else
        Return False
      End If
    End Using
  End Function

  Protected Overrides ReadOnly Property GetDetailsControlType As Type
    Get
      Return GetType(SaleDetailControl)
    End Get
  End Property

  Protected Overrides ReadOnly Property GetTabsControlType As Type
    Get
      Return GetType(SaleDataTabsControl)
    End Get
  End Property

End Class
