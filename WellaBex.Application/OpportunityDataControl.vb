' Editing control for an opportunity's data. It links the account and contact combo boxes through
' a binder, hides the cost fields when cost is unsupported, and shows the chosen sales stage's
' probability. SetGroupEdit switches on a one-way group mode in which negative amounts or costs
' appear as empty fields; the focus handlers below read the flag it sets.
Imports WellaBex.BusinessLayer

Public Class OpportunityDataControl
    Inherits SafeUserControl
    Private mCombo As AccountContactComboBinder

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The designer does not always create the container, so it is created here before the
        ' binder is added to it.
        If Me.components Is Nothing Then
            Me.components = New System.ComponentModel.Container
        End If

        ' Add any initialization after the InitializeComponent() call.
        mCombo = New AccountContactComboBinder(cmbAccount, cmbContact)
        components.Add(mCombo)

    End Sub
    Private _groupEdit As Boolean = False

    Public Sub EnableUserUpdates(ByVal enableUpdates As Boolean)
        mCombo.EnableUserUpdates(enableUpdates)
    End Sub
    
    Private Sub MainDataControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Opportunity.Supported_Cost Then
            lblCost.Visible = False
            txtCost.Visible = False

            ' Zeroing these column widths closes the gap the hidden cost controls would leave.
            tblCost.ColumnStyles.Item(1).Width = 0
            tblCost.ColumnStyles.Item(2).Width = 0
        End If

    End Sub

    Private Sub cmbSalesStage_SelectedSalesStageIdChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSalesStage.SelectedIdChanged
        Dim bind As System.Windows.Forms.Binding = cmbSalesStage.DataBindings.Item("SelectedId")
        ' Probability is only refreshed while SelectedId is data-bound; a stage with probability
        ' 25 shows "25%".
        If bind Is Nothing Then Exit Sub

        Dim s As SalesStage = CType(cmbSalesStage.SelectedItem, SalesStage)

        If s IsNot Nothing Then
            txtProbability.Text = s.Probability.ToString & "%"
        End If
    End Sub

    Public Sub SetGroupEdit(ByVal allowEditPriceAndCost As Boolean, ByVal opp As Opportunity)
        ' A second call throws, so group mode can be entered only once per control.
        If _groupEdit Then Throw New System.InvalidOperationException

        _groupEdit = True

        If allowEditPriceAndCost = False Then
            txtAmount.Enabled = False
            txtCost.Enabled = False
        End If

        If opp.Amount < 0 Then txtAmount.HasText = False
        If opp.Cost < 0 Then txtCost.HasText = False

        ' Gives the owner list an entry for leaving owners unchanged.
        cmbOwner.AddUser(UserInfo.NO_USER_CHANGE)

    End Sub

    Private Sub txtAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.Enter
        txtAmount.HasText = True
    End Sub

    Private Sub txtAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.Validated
        ' Entering the field marks it as having text; in group mode a negative value blanks it
        ' again once validated.
        If _groupEdit And CDec(txtAmount.Value) < 0 Then txtAmount.HasText = False
    End Sub

    Private Sub txtCost_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCost.Enter
        txtCost.HasText = True 

    End Sub

    Private Sub txtCost_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCost.Leave
        ' Cost uses Leave rather than Validated, so a negative value blanks whenever focus
        ' departs.
        If _groupEdit AndAlso CDec(txtCost.Value) < 0 Then txtCost.HasText = False

    End Sub
End Class
