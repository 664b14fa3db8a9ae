''' <summary>
''' Edits a decision team member's account and contact: picking an account narrows the contact
''' choices to that account, and typed contact text that matches no list entry triggers a prompt
''' when the contact box is validated.
''' </summary>
Public Class DecisionTeamMemberDataControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub MainDataControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.DesignMode Then Exit Sub
    End Sub

    Private Sub cmbContact_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContact.Click
    End Sub

    Private Sub cmbAccount_SelectedIdChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAccount.SelectedIdChanged
        ' Runs on each account change so the contact choices follow the selected account.
        cmbContact.FilterWithAccountID(cmbAccount.SelectedId)
    End Sub

    Private Sub cmbContact_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmbContact.Validating
        If Not String.IsNullOrEmpty(cmbContact.Text) AndAlso cmbContact.SelectedId = Guid.Empty Then
            Dim ret As DialogResult = WellaBexApp.Show("You did not select a name from list, so the contact name will not be saved. Do you want to select a name from list?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If ret = DialogResult.OK Then
                ' Cancelling validation keeps focus in the contact box; choosing Cancel lets focus
                ' leave with the unmatched text unsaved.
                e.Cancel = True
            End If
        End If
    End Sub

End Class
