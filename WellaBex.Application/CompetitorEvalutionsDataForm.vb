' Edits a competitor-evaluation record. When the data source changes, four inputs on the embedded
' data control are bound to the record's fields. That control is enabled or disabled to match the
' form's editable state. An account and two text fields are required before the data is accepted.
Imports WellaBex.WinControls.JanusControls

Public Class CompetitorEvalutionsDataForm
    Inherits DataForm

#Region "Public Methods"

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        InitializeComponent()

    End Sub

#End Region

#Region "DataForm overrides"

    ''' <summary>
    ''' The description box is bound to the Position member, so its required-field message below
    ''' says Position.
    ''' </summary>
    Protected Overrides Sub OnDataSourceChangedInner()
        AddBinding(Me.CompetitorEvalutionDataControl1.cmbAccounts, "SelectedId", "AccountId")
        AddBinding(Me.CompetitorEvalutionDataControl1.iudRank, "Value", "Rank")
        AddBinding(Me.CompetitorEvalutionDataControl1.txtUA, "Text", "UniqueAdvantage")
        AddBinding(Me.CompetitorEvalutionDataControl1.txtDescription, "Text", "Position")

    End Sub

    Protected Overrides ReadOnly Property CloseBottomPane() As System.Nullable(Of Boolean)
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Enabling or disabling the whole embedded control locks all four bound inputs together.
    ''' </summary>
    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        CompetitorEvalutionDataControl1.Enabled = isEditable

    End Sub

    ''' <summary>
    ''' Every check runs even after one fails, so each missing field is marked in one pass. An empty
    ''' message clears an earlier mark. Rank is not validated.
    ''' </summary>
    Public Overrides Function ValidateData() As Boolean
        Dim isValid As Boolean
        isValid = True

        ' An account counts as missing when the combo's SelectedId equals Guid.Empty. Its
        ' displayed text is not looked at.
        If Me.CompetitorEvalutionDataControl1.cmbAccounts.SelectedId = Guid.Empty Then
            errorProvider.SetError(Me.CompetitorEvalutionDataControl1.cmbAccounts, "Account is required.")
            isValid = False
        Else
            errorProvider.SetError(Me.CompetitorEvalutionDataControl1.cmbAccounts, "")
        End If

        ' Trimming makes input made only of whitespace fail the check.
        If String.IsNullOrEmpty(Me.CompetitorEvalutionDataControl1.txtUA.Text.Trim) Then
            errorProvider.SetError(Me.CompetitorEvalutionDataControl1.txtUA, "Unique Advantage is required.")
            isValid = False
        Else
            errorProvider.SetError(Me.CompetitorEvalutionDataControl1.txtUA, "")
        End If

        If String.IsNullOrEmpty(Me.CompetitorEvalutionDataControl1.txtDescription.Text.Trim) Then
            errorProvider.SetError(Me.CompetitorEvalutionDataControl1.txtDescription, "Position is required.")
            isValid = False
        Else
            errorProvider.SetError(Me.CompetitorEvalutionDataControl1.txtDescription, "")
        End If

        Return isValid

    End Function

#End Region

End Class
