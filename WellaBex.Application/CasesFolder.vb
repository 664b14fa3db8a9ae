' Sets up the Cases folder and adds new cases to it. The constructor fills in the inherited name,
' load mode, image and feature fields, then builds the controls. The overrides choose the grid,
' details and tabs control types for cases. AddNew edits a fresh case in a modal form and appends
' it to the data provider on OK. ClearCache is overridden to dispose the data provider.
Imports WellaBex.BusinessLayer


''' <summary>
''' Cases folder implementation
''' </summary>
''' <remarks></remarks>
Public Class CasesFolder
	Inherits ApplicationFolder(Of CasesDataProvider, CaseGeneral)
       Private Const cFolderName As String = "Cases"
       Private Const cItemName As String = "Case"

       Public Sub New()

           mFolderName = cFolderName
           mItemName = cItemName

           mLoadMode = FolderLoadMode.Always

           ImageIndex = MainForm.CasesImageIndex
           ItemImageIndex = MainForm.CasesImageIndex
           LargeImageIndex = MainForm.CasesLargeImageIndex
           mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.DetailsPanel

           ' Runs last, so the names, images and features set above already hold when the controls
           ' are created.
           InitializeControls()

       End Sub

       Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
           Get
               Return ObjectTypeID.CaseID
           End Get
       End Property

       Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
           ' Only the grid view gets a case-specific type; any other view type is resolved by the
           ' base class.
           Select Case viewType
               Case ContentViewType.GridView

                   Return GetType(CasesGridEXView)
           End Select

           Return MyBase.GetTypeOfView(viewType)
       End Function

       Public Overrides Sub ClearCache()

           ' Clearing the cache here disposes the whole data provider rather than just emptying
           ' its contents.
           DisposeDataProvider()

       End Sub

       Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean

           Dim obj As CaseGeneral = CaseGeneral.NewCase
           obj.IsInteractive = True
           ' Called before the dialog opens, so values it applies to the new case are visible in
           ' the form.
           UpdateNewItem(obj)
           Dim bindHost As New UiBindHost
           Dim dlgRes As Boolean
           Try

               Using f As New CasesDataForm(DataFormMode.AddNew)

                   f.UIBindHost = bindHost
                   f.Text = "New Case"
                   f.DataSource = obj
                   dlgRes = (f.ShowDialog(parentFrm) = DialogResult.OK)
               End Using
               ' Cancel leaves the new case out of the data provider, and the method returns False
               ' after the Finally block.
               If dlgRes Then
                   AppendToDataProvider(obj)
                   Return True
               End If
           Finally
               ' Disposes the bind host whether the dialog succeeded, was cancelled or threw.
               If bindHost IsNot Nothing Then DirectCast(bindHost, IDisposable).Dispose()
           End Try

           Return False

       End Function

       Protected Overrides ReadOnly Property GetDetailsControlType() As Type
           Get
               Return GetType(CaseDetailControl)
           End Get
       End Property

       Protected Overrides ReadOnly Property GetTabsControlType() As Type
           Get
               Return GetType(CaseDataTabsControl)
           End Get
       End Property

   End Class
