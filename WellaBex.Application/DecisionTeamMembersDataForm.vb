' Edits a decision team member through an embedded data control. ValidateData requires a contact
' and a decision role. When the data source changes, the account selector is filled from the
' member's active opportunity, or bound to AccountId for other sources. The remaining overrides
' hand DataForm the form's editability and bottom-pane setting.
Imports WellaBex.BusinessLayer

Public Class DecisionTeamMembersDataForm
    Inherits DataForm

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Overrides Function ValidateData() As Boolean
        ' Clearing first removes error markers left by an earlier check.
        errorProvider.Clear()
        Dim valid As Boolean = True
        ' Both fields are checked without stopping early, so every missing field is flagged in one
        ' pass.
        If Me.DecisionTeamMemberDataControl1.cmbContact.SelectedId = Guid.Empty Then
            errorProvider.SetError(Me.DecisionTeamMemberDataControl1.cmbContact, "Contact required")
            valid = False
        End If
        If Me.DecisionTeamMemberDataControl1.cmbDecisionRole.SelectedId = Guid.Empty Then
            errorProvider.SetError(Me.DecisionTeamMemberDataControl1.cmbDecisionRole, "Decision role required")
            valid = False
        End If
        Return valid
    End Function

    Protected Overrides Sub OnDataSourceChangedInner()
        Dim dc As Object = DataSource
        Dim dtm As DecisionTeamMember = TryCast(dc, DecisionTeamMember)
        Dim dtms As IEnumerable(Of DecisionTeamMember) = Nothing
        ' Only a DecisionTeamMember source is wrapped as a one-element sequence; any other source
        ' leaves dtms Nothing and takes the AccountId binding below.
        If dtm IsNot Nothing Then
            dtms = New DecisionTeamMember() {dtm}
        End If

        If dtms IsNot Nothing Then
            Dim acctId As Guid = Guid.Empty
            ' Opportunities that are missing or have no account are skipped. Accounts A then A
            ' keep A, while A then B reset the selection to Guid.Empty.
            For Each aDtm As DecisionTeamMember In dtms
                If aDtm IsNot Nothing Then
                    Dim opp As Opportunity = GlobalCache.Instance.FetchActiveOpportunity(aDtm.OpportunityId, False)
                    If opp IsNot Nothing AndAlso opp.AccountId <> Guid.Empty Then
                        If acctId = Guid.Empty Then
                            acctId = opp.AccountId
                        ElseIf acctId <> opp.AccountId Then
                            acctId = Guid.Empty
                            Exit For
                        End If
                    End If
                End If
            Next
            Me.DecisionTeamMemberDataControl1.cmbAccount.SelectedId = acctId
        Else
            AddBinding(Me.DecisionTeamMemberDataControl1.cmbAccount, "SelectedId", "AccountId")
        End If
        AddBinding(Me.DecisionTeamMemberDataControl1.cmbContact, "SelectedId", "ContactId")
        AddBinding(Me.DecisionTeamMemberDataControl1.cmbDecisionRole, "SelectedDecisionRoleId", "DecisionRoleId")
    End Sub
    Protected Overrides Sub UpdateEditable(isEditable As Boolean)
        ' The whole data control is switched at once instead of field by field.
        Me.DecisionTeamMemberDataControl1.Enabled = isEditable
    End Sub
    Protected Overrides ReadOnly Property CloseBottomPane() As Boolean?
        Get
            Return True
        End Get
    End Property

End Class
