' Sets up the Quotations folder and adds new quotations to it. The constructor sets the inherited
' name, load mode, images and features, including multiple views, then builds the controls. AddNew
' opens the quotation form at the saved size with navigation hidden. On OK, while the form is
' still open, it appends the quotation, sends the form's pending updates and refreshes the main
' form's bindings. The overrides name the grid, details and tabs control types.
Imports WellaBex.BusinessLayer

''' <summary>
''' Quotations folder implementation
''' </summary>
''' <remarks></remarks>
Public Class QuotationsFolder
	Inherits ApplicationFolder(Of QuotationsDataProvider, Quotation)
       Private Const cFolderName As String = "Quotations"
       Private Const cItemName As String = "Quotation"

       Public Sub New()
           mFolderName = cFolderName
           mItemName = cItemName

           mLoadMode = FolderLoadMode.Always

           ImageIndex = MainForm.QuotationsImageIndex
           ItemImageIndex = MainForm.QuotationsImageIndex
           LargeImageIndex = MainForm.QuoatationsLargeImageIndex
           mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.MultipleViews Or FolderFeatures.DetailsPanel

           InitializeControls()


       End Sub

       Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
           Get
               Return ObjectTypeID.QuotationID
           End Get
       End Property

       Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
           Select Case viewType
               Case ContentViewType.GridView

                   Return GetType(QuotationsGridEXView)
           End Select

           Return MyBase.GetTypeOfView(viewType)
       End Function

       Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean

           Dim obj As Quotation = Quotation.NewQuotation
           obj.IsInteractive = True
           ' Applied before the dialog opens, so its values show in the form.
           UpdateNewItem(obj)

           Dim bindHost As New UiBindHost
           Dim dlgRes As Boolean
           Try
               Using f As New QuotationsDataForm(DataFormMode.AddNew)


                   f.UIBindHost = bindHost

                   ' The dialog takes its size from the saved QuoteFormSize setting before it is
                   ' shown.
                   f.Size = My.Settings.QuoteFormSize

                   ' Navigation controls are hidden for this add-new dialog.
                   f.SetNavigationVisible(False)
                   f.Text = "New Quotation"
                   f.DataSource = obj
                   dlgRes = (f.ShowDialog(parentFrm) = DialogResult.OK)
                   ' This follow-up runs inside the Using block while the form still exists: the
                   ' quotation is appended first, then the form dispatches its post-close updates,
                   ' then the main form refreshes its bindings so they include the new quotation.
                   If dlgRes Then
                       AppendToDataProvider(obj)
                       f.DispatchPostCloseUpdates()
                       WellaBexApp.MainForm.UpdateCurrentBindings()

                   End If

               End Using
               ' dlgRes is tested again after the form is disposed, so True is returned only once
               ' the form has been cleaned up.
               If dlgRes Then
                   Return True
               End If

           Finally
               ' Disposes the bind host on every path, including exceptions raised by the form.
               If bindHost IsNot Nothing Then DirectCast(bindHost, IDisposable).Dispose()

           End Try
           Return False

       End Function

       Protected Overrides ReadOnly Property GetDetailsControlType() As Type
           Get
               Return GetType(QuotationDetailControl)
           End Get
       End Property


       Protected Overrides ReadOnly Property GetTabsControlType() As Type
           Get
               Return GetType(QuotationDataTabsControl)
           End Get
       End Property
   End Class
