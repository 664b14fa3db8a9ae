' Edits a change-driver record. When the data source changes, four inputs on the embedded data
' control are bound to the record's fields. That control is enabled or disabled to match the
' form's editable state. Three required fields are checked before the data is accepted.
Imports WellaBex.WinControls.JanusControls

Public Class ChangeDriversDataForm
    Inherits DataForm

#Region "Public Methods"

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        InitializeComponent()

    End Sub

#End Region

#Region "DataForm overrides"

    ''' <summary>
    ''' Each binding pairs a control property with a data-source member. For example, the
    ''' team-member combo's SelectedTeamMemberId is bound to DecisionTeamMemberId.
    ''' </summary>
    Protected Overrides Sub OnDataSourceChangedInner()
        AddBinding(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1, "SelectedTeamMemberId", "DecisionTeamMemberId")
        AddBinding(Me.ChangeDriverDataControl1.iudRank, "Value", "Rank")
        AddBinding(Me.ChangeDriverDataControl1.txtUA, "Text", "UniqueAdvantage")
        AddBinding(Me.ChangeDriverDataControl1.txtDescription, "Text", "Description")

    End Sub

    ''' <summary>
    ''' Enabling or disabling the whole embedded control locks all four bound inputs together.
    ''' </summary>
    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        ChangeDriverDataControl1.Enabled = isEditable

    End Sub

    Protected Overrides ReadOnly Property CloseBottomPane() As System.Nullable(Of Boolean)
        Get
            Return True

        End Get
    End Property

    ''' <summary>
    ''' Every check runs even after one fails, so all empty fields are marked at once. Setting an
    ''' empty message clears an old mark from a field that is now filled. Rank is not checked.
    ''' </summary>
    Public Overrides Function ValidateData() As Boolean
        Dim isValid As Boolean
        isValid = True

        ' This tests the combo's displayed text, not the bound id, and does not trim it. Text made
        ' only of spaces therefore passes here.
        If String.IsNullOrEmpty(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1.Text) Then
            errorProvider.SetError(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1, "Team Member is required.")
            isValid = False
        Else
            errorProvider.SetError(Me.ChangeDriverDataControl1.DecisionTeamMembersComboBox1, "")
        End If

        ' Trimming first makes text made only of spaces count as missing.
        If String.IsNullOrEmpty(Me.ChangeDriverDataControl1.txtUA.Text.Trim) Then
            errorProvider.SetError(Me.ChangeDriverDataControl1.txtUA, "Unique Advantage is required.")
            isValid = False
        Else
            errorProvider.SetError(Me.ChangeDriverDataControl1.txtUA, "")
        End If

        If String.IsNullOrEmpty(Me.ChangeDriverDataControl1.txtDescription.Text.Trim) Then
            errorProvider.SetError(Me.ChangeDriverDataControl1.txtDescription, "Description is required.")
            isValid = False
        Else
            errorProvider.SetError(Me.ChangeDriverDataControl1.txtDescription, "")
        End If

        Return isValid

    End Function

#End Region

End Class
