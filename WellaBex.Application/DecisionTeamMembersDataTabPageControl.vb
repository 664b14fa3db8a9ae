Imports WellaBex.BusinessLayer

Partial Public Class DecisionTeamMembersDataTabPageControl
    Inherits DataTabPageControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only Edit gets the edit caption; any other mode value falls through to the new-member
    ''' caption.
    ''' </summary>
    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm

        Dim frm As New DecisionTeamMembersDataForm(mode)

        ' The dialog always opens at 400 by 250 pixels, whatever the mode.
        frm.Size = New System.Drawing.Size(400, 250)

        If mode = DataFormMode.Edit Then
            frm.Text = "Edit Decision Team Members"
        Else
            frm.Text = "New Decision Team Member"
        End If
        Return frm

    End Function

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            ' Access is checked against the record's owner.
            Return New CheckObjectAccessParameters() With {.CheckOwner = True}
        End Get
    End Property

    ''' <summary>
    ''' Both this property and OwnObjectTypeID return Unknown, so this tab gives its base class no
    ''' specific parent or own object type.
    ''' </summary>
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

    Friend Overrides Function GetNewItem() As ICslaTransition

        ' CurrentContextItem is read once into a local, so the type test and the cast below work
        ' on the same object.
        Dim item As Object = CurrentContextItem

        ' Without an opportunity as context item, Nothing is returned and no member is created.
        If item IsNot Nothing AndAlso TypeOf (item) Is IOpportunity Then

            ' Only OpportunityId is set after the factory call; every other field keeps whatever
            ' NewDecisionTeamMember gives it.
            Dim decProcess As DecisionTeamMember = DecisionTeamMember.NewDecisionTeamMember()

            ' The member is tied to the opportunity of the current context item.
            decProcess.OpportunityId = DirectCast(item, IOpportunity).OpportunityID

            Return decProcess

        End If

        Return Nothing

    End Function

End Class
