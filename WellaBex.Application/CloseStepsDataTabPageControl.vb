' Lists close-step items, which are Process objects, and supplies the dialog used to create or
' edit one. The dialog's member combo box receives the opportunity stored through the Opportunity
' property.
Imports WellaBex.BusinessLayer

Public Class CloseStepsDataTabPageControl
    Inherits DataTabPageControl

    Public Sub New()

        InitializeComponent()

    End Sub

    Private _opportunity As Opportunity

    ''' <summary>
    ''' The combo box gets _opportunity as it stands when the dialog is built, so Opportunity should
    ''' be assigned beforehand. Edit mode uses the edit caption, and every other mode uses the
    ''' new-item caption.
    ''' </summary>
    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm
        Dim i As New ProcessesDataForm(mode)
        i.ProcessDataControl1.DecisionTeamMembersComboBox1.Opportunity = _opportunity
        i.Size = New Size(400, 250)
        If mode = DataFormMode.Edit Then
            i.Text = "Edit Close Steps"
        Else
            i.Text = "New Close Step"
        End If
        Return i
    End Function

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            Dim params As CheckObjectAccessParameters
            ' Requests an owner check, and leaves the other parameters unset.
            params.CheckOwner = True
            Return params
        End Get
    End Property

    ''' <summary>
    ''' Parent and own type ids both report Unknown here.
    ''' </summary>
    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Friend Overrides Function GetNewItem() As ICslaTransition
        Dim closeStep As WellaBex.BusinessLayer.Process = WellaBex.BusinessLayer.Process.NewProcess()
        ' Every new close step gets this fixed process type id before it is returned, so new items
        ' share one type.
        closeStep.ProcessTypeId = New Guid("00000000-0000-0000-0000-000000000003")
        Return closeStep
    End Function

    Public Property Opportunity() As Opportunity
        Get
            Return _opportunity
        End Get
        Set(ByVal value As Opportunity)
            _opportunity = value
        End Set
    End Property
End Class
