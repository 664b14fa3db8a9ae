' Turns a lead into a contact through a modal dialog, and can also create an opportunity.
' ConvertLead checks the lead, fills the dialog from the lead and from the account that
' CheckAccount returns, and shows the dialog. Only when the dialog returns OK does it create the
' contact, save the lead and possibly add the opportunity. btnOK_Click reads the accountExists
' field, which is set before the dialog opens, and asks for confirmation before it accepts a
' different owner.
Imports WellaBex.BusinessLayer
Public Class ConvertLeadForm

  ''' <summary>
  ''' The user picker starts as the connected user. ConvertLead may then replace it with the lead's
  ''' employee and then with the account owner, so the owner wins.
  ''' </summary>
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    cmbUserID.SelectedUserId = ConnectionManager.UserId

  End Sub

  Private Sub ConvertLeadForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

  End Sub

  ''' <summary>
  ''' Returns True without a dialog when the lead's contact already exists. Returns False for a
  ''' Nothing lead, an empty contact name or a cancelled dialog.
  ''' </summary>
  Public Shared Function ConvertLead(ByVal lead As Lead, ByVal parentWnd As IWin32Window) As Boolean
    If (lead Is Nothing) Then Return False

    If lead.ContactID <> Guid.Empty Then
      Dim contactExists As Contact = Contact.GetContactIfExists(lead.ContactID)
      If contactExists IsNot Nothing Then
        Return True
      End If
    End If

    Dim leadContactName As ContactName = lead.ContactName
    If leadContactName.IsEmpty Then
      Return False
    End If

    Using formInstance As ConvertLeadForm = New ConvertLeadForm

      formInstance.txtAccountName.Text = lead.CompanyName
      formInstance.txtContactName.Text = lead.ContactName.GetFullName
      ' With no company name, the opportunity option is unchecked and disabled.
      If String.IsNullOrEmpty(lead.CompanyName) Then
        formInstance.chbCreateOpportunity.Enabled = False
        formInstance.chbCreateOpportunity.Checked = False
      End If
      formInstance.accountExists = lead.CheckAccount()
      If lead.EmployeeID <> Guid.Empty Then
        formInstance.cmbUserID.SelectedUserId = lead.EmployeeID
      End If

      If formInstance.accountExists IsNot Nothing _
        AndAlso Not String.IsNullOrEmpty(formInstance.accountExists.Owner) Then
        formInstance.lblAccountOwner.Text = formInstance.accountExists.Owner
        formInstance.cmbUserID.SelectedUserId = formInstance.accountExists.OwnerId
      End If

      Dim result As Boolean
      If formInstance.ShowDialog(parentWnd) = DialogResult.OK Then
        result = True
      Else : result = False
      End If

      If result Then
        Dim newContact As Contact = lead.CreateContact(formInstance.cmbUserID.SelectedUserId)
        newContact.OwnerId = formInstance.cmbUserID.SelectedUserId
        If newContact IsNot Nothing Then
          lead.SaveObject() 'saving once because lead status is saved here

          'Create Opportunity
          If formInstance.chbCreateOpportunity.Checked AndAlso newContact.AccountId <> Guid.Empty Then

            Dim newOpportunity As Opportunity = Opportunity.NewOpportunity
            newOpportunity.AccountId = newContact.AccountId
            newOpportunity.ContactId = newContact.ContactId
            newOpportunity.Title = DateTime.Today.ToString("yyyy-MM-dd-") & newContact.AccName
            newOpportunity.SetLead(lead)
            ' The opportunity is saved first, then the lead's detail data is imported, and
            ' SaveObject persists it.
            newOpportunity.Save()
            newOpportunity.DetailDatas.Import(lead.DetailDatas)
            newOpportunity.SaveObject() 'save the object
          End If

          If formInstance.chkOpenContactAfterConvert.Checked Then
            WellaBexApp.EditContact(newContact.ContactId)
          End If
        End If
      End If

      Return result
    End Using
  End Function

  ''' <summary>
  ''' Set by ConvertLead before ShowDialog and read by btnOK_Click.
  ''' </summary>
  Private accountExists As Account
  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    ' Asks only when the picker is visible, the account has an owner and another user is selected.
    ' Cancel keeps the dialog open.
    If cmbUserID.Visible AndAlso accountExists IsNot Nothing _
      AndAlso accountExists.OwnerId <> Guid.Empty _
      AndAlso cmbUserID.SelectedUserId <> accountExists.OwnerId Then
      If WellaBexApp.Show(Me, String.Format("Account '{0}' already exists and the owner is '{1}'. Do you still want to assign the lead to '{2}'?", _
                                               accountExists.Name, accountExists.Owner, cmbUserID.SelectedItem.Text.Trim()), _
                             MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) <> DialogResult.OK Then
        Exit Sub
      End If
    End If

    DialogResult = DialogResult.OK
    Close()
  End Sub
End Class
