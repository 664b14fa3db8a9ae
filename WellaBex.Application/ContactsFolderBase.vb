' Shared base for both contacts folders. It sets up the Contacts folder's name, images and
' features, supplies FindContactsCriteria for listing, and names the details and tabs controls,
' while subclasses pick the grid view and data provider. Its AddNew goes further than the other
' folders. After the contact form is confirmed, it may create an account from text typed in the
' account box, link that account to the contact and save. All of this happens while the form is
' still open and under one shared connection.
Imports WellaBex.BusinessLayer


''' <summary>
''' Contacts folder implementation
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ContactsFolderBase
	Inherits ApplicationFolder(Of ContactsDataProvider, Contact)
       Private Const cFolderName As String = "Contacts"
       Private Const cItemName As String = "Contact"

       Public Sub New()
           mFolderName = cFolderName
           mItemName = cItemName


           mLoadMode = FolderLoadMode.Always

           ImageIndex = MainForm.ContactsImageIndex
           ItemImageIndex = MainForm.ContactsItemImageIndex
           LargeImageIndex = MainForm.ContactsLargeImageIndex
           mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.DetailsPanel

           InitializeControls()


       End Sub

       Public Overrides Function ListCritCreate() As BusinessLayer.ListCritBase
           Return New FindContactsCriteria
       End Function
       Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
           Get
               Return ObjectTypeID.ContactID
           End Get
       End Property

       Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean
           Dim obj As Contact = Contact.NewContact
           obj.IsInteractive = True
           UpdateNewItem(obj)

           ' Stays Nothing unless no existing account is selected, in which case it takes the
           ' typed account text.
           Dim newAccountName As String = Nothing

           Dim bindHost As New UiBindHost
           Dim dlgRes As Boolean
           Try
               Using f As New ContactsDataForm(DataFormMode.AddNew)


                   f.Text = "New Contact"
                   f.UIBindHost = bindHost
                   f.DataSource = obj
                   dlgRes = (f.ShowDialog(parentFrm) = DialogResult.OK)

                   ' This runs inside the form's Using block because it reads the form's account
                   ' combo, which is gone once the form is disposed.
                   If dlgRes Then
                       Using c As IDisposable = ConnectionManager.LockOpenConnection ' to share connection for below and the next statement
                           Dim accId As Guid = f.ContactMainDataControl1.cmbAccount.SelectedId
                           ' An empty id means no listed account was picked, so any typed text is
                           ' treated as the name of a new account: typing a name not in the list
                           ' gives a new Account with that CoreName.
                           If accId.Equals(Guid.Empty) Then
                               'Could be a new account
                               newAccountName = f.ContactMainDataControl1.cmbAccount.Text
                               ' If the account box is also blank, no account is made, and the
                               ' contact is still appended and saved below without one.
                               If Not String.IsNullOrEmpty(newAccountName) Then
                                   Dim acc As Account = Account.NewAccount
                                   acc.CoreName = newAccountName
                                   ' The owner is copied only when the contact has one; otherwise
                                   ' the new account keeps whatever owner it was created with.
                                   If obj.OwnerID <> Guid.Empty Then acc.OwnerId = obj.OwnerID
                                   acc.GetPrimaryBranch()
                                   acc.AcceptAndSave()
                                   ' Refreshes the current view's drop-down columns so that the
                                   ' account just saved appears in them.
                                   If WellaBexApp.MainForm.CurrentContentView IsNot Nothing Then WellaBexApp.MainForm.CurrentContentView.UpdateDropDownColumns(True)
                                   ' The account is saved before this link is made, so its
                                   ' AccountId exists when the contact is saved with it.
                                   obj.SetAccount(acc.AccountId, False)
                                   obj.SaveObject()
                               End If
                           End If
                           ' Appending and the second SaveObject run whether or not an account was
                           ' created, followed by the form's post-close updates.
                           AppendToDataProvider(obj)
                           ' Save again so that the saved account is linked with the contact
                           obj.SaveObject()
                           f.DispatchPostCloseUpdates()
                       End Using
                   End If

               End Using

               If dlgRes Then
                   Return True
               End If
           Finally
               If bindHost IsNot Nothing Then DirectCast(bindHost, IDisposable).Dispose()
           End Try


           Return False
       End Function


       Protected Overrides ReadOnly Property GetDetailsControlType() As Type
           Get
               Return GetType(ContactDetailControl)
           End Get

       End Property


       Protected Overrides ReadOnly Property GetTabsControlType() As Type
           Get
               Return GetType(ContactDataTabsControl)
           End Get
       End Property
   End Class
