' A data-entry form for a process step: it binds four controls of its embedded process control to
' the data source, enables that control only while editing is allowed, and requires a team member
' and a non-blank step name before data is accepted.
Imports WellaBex.CommonData.Objects
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.Windows.Forms

Public Class ProcessesDataForm
    Inherits DataForm

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each call pairs a control property with a data-source property name.
    ''' </summary>
    Protected Overrides Sub OnDataSourceChangedInner()
        MyBase.AddBinding(ProcessDataControl1.DecisionTeamMembersComboBox1, "SelectedTeamMemberId", "DecisionTeamMemberId")
        MyBase.AddBinding(ProcessDataControl1.txtStepName, "Text", "StepName")
        MyBase.AddBinding(ProcessDataControl1.calendarStartDate, "Value", "StartDate")
        MyBase.AddBinding(ProcessDataControl1.calendarEndDate, "Value", "EndDate")
    End Sub

    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        ProcessDataControl1.Enabled = isEditable
    End Sub

    ''' <summary>
    ''' Both checks always run, so each missing field shows its error together; an empty message
    ''' clears an earlier error.
    ''' </summary>
    Public Overrides Function ValidateData() As Boolean
        Dim isValid As Boolean = True

        If String.IsNullOrEmpty(ProcessDataControl1.DecisionTeamMembersComboBox1.Text) Then
            errorProvider.SetError(ProcessDataControl1.DecisionTeamMembersComboBox1, "Team Member is required.")
            isValid = False
        Else
            errorProvider.SetError(ProcessDataControl1.DecisionTeamMembersComboBox1, "")
        End If

        ' Trim makes a name of only spaces count as missing.
        If String.IsNullOrEmpty(ProcessDataControl1.txtStepName.Text.Trim()) Then
            errorProvider.SetError(ProcessDataControl1.txtStepName, "Step name is required.")
            isValid = False
        Else
            errorProvider.SetError(ProcessDataControl1.txtStepName, "")
        End If

        Return isValid
    End Function

    Protected Overrides ReadOnly Property CloseBottomPane() As System.Nullable(Of Boolean)
        Get
            Return True
        End Get
    End Property
End Class
