''' <summary>
''' A data-entry form for a decision criterion record, built on a base data form that takes an edit
''' mode. When the data source changes, it binds the embedded control's team member picker, rank,
''' unique advantage and description fields to record properties through the base AddBinding.
''' Editability switches the whole embedded control at once. Validation runs every check, so all
''' failing fields are flagged together.
''' </summary>
Public Class DecisionCriteriasDataForm
    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Disabling the container control disables all of its child inputs together.
    ''' </summary>
    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        Me.ChangeDriverDataControl1.Enabled = isEditable
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()
        ' Binds SelectedTeamMemberId rather than Text, so the record receives the member id, not
        ' the display name.
        MyBase.AddBinding(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1, "SelectedTeamMemberId", "DecisionTeamMemberId")
        MyBase.AddBinding(Me.ChangeDriverDataControl1.iudRank, "Value", "Rank")
        MyBase.AddBinding(Me.ChangeDriverDataControl1.txtUA, "Text", "UniqueAdvantage")
        MyBase.AddBinding(Me.ChangeDriverDataControl1.txtDescription, "Text", "Description")
    End Sub

    Protected Overrides ReadOnly Property CloseBottomPane() As System.Nullable(Of Boolean)
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ValidateData() As Boolean
        Dim bValid As Boolean = True
        ' The combo box is tested on its text as-is, while the two text boxes below are trimmed
        ' first, so whitespace-only input counts as empty only for them.
        If String.IsNullOrEmpty(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1.Text) Then
            Me.ErrorProvider.SetError(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1, "Team Member is required.")
            bValid = False
        Else
            ' An empty message clears any error left over from an earlier failed check.
            Me.ErrorProvider.SetError(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1, "")
        End If
        If String.IsNullOrEmpty(Me.ChangeDriverDataControl1.txtUA.Text.Trim()) Then
            Me.ErrorProvider.SetError(Me.ChangeDriverDataControl1.txtUA, "Unique Advantage is required.")
            bValid = False
        Else
            Me.ErrorProvider.SetError(Me.ChangeDriverDataControl1.txtUA, "")
        End If
        If String.IsNullOrEmpty(Me.ChangeDriverDataControl1.txtDescription.Text.Trim()) Then
            Me.ErrorProvider.SetError(Me.ChangeDriverDataControl1.txtDescription, "Description is required.")
            bValid = False
        Else
            Me.ErrorProvider.SetError(Me.ChangeDriverDataControl1.txtDescription, "")
        End If
        Return bValid
    End Function

End Class
