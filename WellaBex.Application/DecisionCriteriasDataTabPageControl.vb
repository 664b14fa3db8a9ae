' Backs a tab page of decision criteria for one opportunity. The Opportunity property holds that
' opportunity, and each form built by GetDataForm hands it to the form's team members combo. New
' criteria come from DecisionCriteria.NewDecisionCriteria. Access checks test ownership, and both
' object type ids report Unknown.
Imports WellaBex.BusinessLayer

Partial Public Class DecisionCriteriasDataTabPageControl
    Inherits DataTabPageControl

#Region " Properties "

    Private _opportunity As Opportunity

#End Region

    Public Sub New()
        InitializeComponent()

    End Sub

    Friend Overrides Function GetDataForm(ByVal mode As WellaBex.Application.DataFormMode, ByVal obj As Object) As WellaBex.Application.DataForm

        Dim frm As New DecisionCriteriasDataForm(mode)

        ' Set Opportunity before a form is requested; otherwise the combo receives Nothing.
        frm.ChangeDriverDataControl1.DecisionTeamMembersComboBox1.Opportunity = _opportunity
        frm.Size = New System.Drawing.Size(400, 250)

        If mode = DataFormMode.Edit Then
            frm.Text = "Edit Criterias"
        Else
            frm.Text = "New Criteria"
        End If

        Return frm

    End Function

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            ' Only CheckOwner is turned on; every other option keeps its default from the
            ' parameterless constructor.
            Return New CheckObjectAccessParameters() With {.CheckOwner = True}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.Unknown
        End Get
    End Property

#Region "New Action"

    Friend Overrides Function GetNewItem() As WellaBex.BusinessLayer.ICslaTransition

        ' The new criterion is returned without being tied to _opportunity here; the opportunity
        ' only reaches the form's combo.
        Dim action As DecisionCriteria = DecisionCriteria.NewDecisionCriteria()

        Return action

    End Function

#End Region

    Public Property Opportunity() As BusinessLayer.Opportunity
        Get
            Return _opportunity
        End Get
        Set(ByVal value As BusinessLayer.Opportunity)
            _opportunity = value
        End Set
    End Property
End Class
