' Lists change-driver items and supplies the dialog used to create or edit one. The dialog's
' member combo box is fed the opportunity stored through the Opportunity property.
Imports WellaBex.BusinessLayer

Public Class ChangeDriversDataTabPageControl
    Inherits DataTabPageControl

    Public Sub New()

        InitializeComponent()

    End Sub

    Private _opportunity As Opportunity

    ''' <summary>
    ''' Whatever _opportunity holds when the dialog is built, even Nothing, goes to the combo box,
    ''' so Opportunity should be set first. Edit mode gets the edit caption, and any other mode gets
    ''' the new-item caption.
    ''' </summary>
    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm
        Dim i As New ChangeDriversDataForm(mode)
        i.ChangeDriverDataControl1.DecisionTeamMembersComboBox1.Opportunity = _opportunity
        i.Size = New Size(400, 250)
        If mode = DataFormMode.Edit Then
            i.Text = "Edit Critical Issues"
        Else
            i.Text = "New Critical Issue"
        End If
        Return i
    End Function

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            Dim params As CheckObjectAccessParameters
            ' Only the owner check is requested, and no other parameter is set here.
            params.CheckOwner = True
            Return params
        End Get
    End Property

    ''' <summary>
    ''' Both type-id properties return Unknown for this control.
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
        ' Each call returns a fresh item from the ChangeDriver factory.
        Return ChangeDriver.NewChangeDriver()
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
