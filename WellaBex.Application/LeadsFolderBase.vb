' Sets up the Leads folder and adds new leads to it, shared by both leads variants, which only
' choose the grid view and data provider. The constructor sets the inherited name, load mode,
' images and features, then builds the controls. AddNew edits a fresh lead in a modal form. On OK
' it refreshes the lead and then appends it to the data provider, and the overrides name the
' details and tabs control types.
Imports WellaBex.BusinessLayer


''' <summary>
''' Leads folder implementation
''' </summary>
''' <remarks></remarks>
Public Class LeadsFolderBase
	Inherits ApplicationFolder(Of LeadsDataProvider, Lead)
       Private Const cFolderName As String = "Leads"
       Private Const cItemName As String = "Lead"

       Public Sub New()
           mFolderName = cFolderName
           mItemName = cItemName

           mLoadMode = FolderLoadMode.Always

           ImageIndex = MainForm.LeadsImageIndex
           ItemImageIndex = MainForm.LeadsImageIndex
           LargeImageIndex = MainForm.LeadsLargeImageIndex
           mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.DetailsPanel

           InitializeControls()

       End Sub

       Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
           Get
               Return ObjectTypeID.LeadID
           End Get
       End Property


       Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean

           Dim obj As Lead = Lead.NewLead()
           obj.IsInteractive = True
           ' Applied before the form gets the lead, so its values show in the dialog.
           UpdateNewItem(obj)
           Dim bindHost As New UiBindHost
           Dim dlgRes As Boolean

           Try
               Using f As New LeadsDataForm(DataFormMode.AddNew)

                   f.UIBindHost = bindHost
                   f.Text = "New Lead"
                   f.DataSource = obj
                   dlgRes = (f.ShowDialog(parentFrm) = DialogResult.OK)

               End Using
               ' Only a confirmed dialog keeps the lead; on Cancel the method falls through to
               ' return False.
               If dlgRes Then
                   ' The lead is refreshed before it is appended, so the data provider receives
                   ' the refreshed object rather than the form's copy as edited.
                   obj.Refresh(Nothing)

                   AppendToDataProvider(obj)
                   Return True
               End If
           Finally
               ' Disposes the bind host on success, cancel or exception alike.
               If bindHost IsNot Nothing Then DirectCast(bindHost, IDisposable).Dispose()

           End Try

           Return False
       End Function

       Protected Overrides ReadOnly Property GetDetailsControlType() As Type
           Get
               Return GetType(LeadDetailControl)
           End Get
       End Property


       Protected Overrides ReadOnly Property GetTabsControlType() As Type
           Get
               Return GetType(LeadDataTabsControl)
           End Get
       End Property
   End Class
