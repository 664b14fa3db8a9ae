' Lists a contact's opportunities and supplies the form and the new object used to add or edit
' one. GetDataForm opens OpportunitiesDataForm. When the passed object carries a contact id, the
' contact selector shows only a label, and the account selector is enabled only if it can be
' initialised for that contact. GetNewItem prefills a new Opportunity from the current Contact and
' refuses, with a warning, when that contact has no account.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData

Public Class ContactOpportunitiesDataTabPageControl
    Public Sub New()
        InitializeComponent()

    End Sub
    Friend Overrides Function GetDataForm(mode As DataFormMode, obj As Object) As DataForm
        Dim frm As New OpportunitiesDataForm(mode)
        If mode = DataFormMode.Edit Then
            frm.Text = "Edit Opportunities"
        Else
            frm.Text = "New Opportunity"
        End If
        Dim contact As IContactRefObject
        ' Any object that does not implement IContactRefObject leaves both selectors editable.
        If TypeOf obj Is IContactRefObject Then

            contact = obj
        Else
            contact = Nothing
        End If
        If contact IsNot Nothing AndAlso contact.ContactId <> Guid.Empty Then
            'Don't let the user change the account and the contact
            frm.OpportunityMainDataControl1.cmbContact.ShowLabelOnly()
            frm.OpportunityMainDataControl1.cmbAccount.Enabled = False
            If frm.OpportunityMainDataControl1.cmbAccount.InitForContactID(contact.ContactId) Then
                frm.OpportunityMainDataControl1.cmbAccount.Enabled = True
            End If
        End If
        Return (frm)

    End Function
    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.ContactID
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.OpportunityID
        End Get
    End Property
    ''' <summary>
    ''' Returning Nothing cancels the add. A current item that is not a Contact yields an
    ''' opportunity with no contact, account or lead set.
    ''' </summary>
    Friend Overrides Function GetNewItem() As ICslaTransition
        Dim newOpportunity As Opportunity = Opportunity.NewOpportunity
        Dim currentObject = UIUtils.GetCurrentContentItem(Me)
        If Not IsNothing(currentObject) AndAlso TypeOf currentObject Is Contact Then
            Dim y As Contact = CType(currentObject, Contact)
            If y.AccountId = Guid.Empty Then
                WellaBexApp.Show("You cannot add an opportunity for this contact because it's not bound to an Account", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return Nothing
            End If
            newOpportunity.ContactId = y.ContactId
            newOpportunity.AccountId = y.AccountId

            newOpportunity.SetLead(y)
        End If

        Return (newOpportunity)
    End Function
End Class
