' Backs a tab page of decision processes for one opportunity. The Opportunity property holds that
' opportunity, and each form built by GetDataForm passes it to the form's decision team members
' combo. Both object type ids report Unknown.
Imports WellaBex.BusinessLayer

Partial Public Class DecProcessesDataTabPageControl
    Inherits DataTabPageControl


#Region " Properties "

    Private _opportunity As Opportunity

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm

        Dim frm As New ProcessesDataForm(mode)

        ' The form gets whatever _opportunity holds when it is built, so Opportunity must be set
        ' before a form is requested, or the combo receives Nothing.
        frm.ProcessDataControl1.DecisionTeamMembersComboBox1.Opportunity = _opportunity
        frm.Size = New System.Drawing.Size(400, 250)
        If mode = DataFormMode.Edit Then
            frm.Text = "Edit Decision Processes"
        Else
            frm.Text = "New Decision Process"
        End If
        Return frm

    End Function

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

        Dim newProcess As Process = Process.NewProcess()

        ' Every new process gets this same fixed ProcessTypeId; no other field is set here.
        newProcess.ProcessTypeId = New Guid("00000000-0000-0000-0000-000000000001")

        Return newProcess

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
