' Lists a contact's quotations and supplies the dialog and the new Quotation used to add or edit
' one. GetDataForm sizes QuotationsDataForm from the saved QuoteFormSize setting and lets the form
' set its account and contact selectors from the current content item. GetNewItem fills the
' quote's contact, account and lead from that same item.
Option Strict On
Option Explicit On

Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class ContactQuotationsDataTabPageControl
    Public Sub New()
        InitializeComponent()

    End Sub
    Friend Overrides Function GetDataForm(mode As DataFormMode, obj As Object) As DataForm
        Dim frm As New QuotationsDataForm(mode)
        frm.Size = My.Settings.QuoteFormSize
        If mode = DataFormMode.Edit Then
            frm.Text = "Edit Quotations"
        Else
            frm.Text = "New Quotation"
        End If

        frm.UpdateAccountContactComboSelectors(UIUtils.GetCurrentContentItem(Me))

        Return (frm)

    End Function
    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.ContactID
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.QuotationID
        End Get
    End Property

    ''' <summary>
    ''' Exceptions while reading the contact or account are swallowed, leaving whatever was set so
    ''' far. The only refusal comes when the quote has a contact id but AccountId is still empty
    ''' after SetAccountAndFields; this shows a warning and returns Nothing. A current item that is
    ''' not an IAccountRefObject skips that check.
    ''' </summary>
    Friend Overrides Function GetNewItem() As ICslaTransition

        Dim quote As Quotation = Quotation.NewQuotation
        Dim currentObj = UIUtils.GetCurrentContentItem(Me)

        If Not (currentObj Is Nothing) Then
            Try
                If TypeOf currentObj Is IContactRefObject Then

                    quote.ContactId = DirectCast(currentObj, IContactRefObject).ContactId
                End If
            Catch ex As Exception

            End Try

            Try
                If TypeOf currentObj Is IAccountRefObject Then

                    quote.SetAccountAndFields(DirectCast(currentObj, IAccountRefObject).AccountId)
                    If quote.AccountId = Guid.Empty AndAlso Not quote.ContactId = Guid.Empty Then

                        WellaBexApp.Show("You cannot add a quotation for this Contact because it does not have Account", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return Nothing
                    End If
                End If
            Catch ex As Exception

            End Try
            ' The lead is set independently of the contact and account steps, whenever the current
            ' item implements ILeadRefObject.
            Dim ILR As BusinessLayer.ILeadRefObject = TryCast(currentObj, BusinessLayer.ILeadRefObject)

            If ILR IsNot Nothing Then
                quote.SetLead(ILR)
            End If


        End If
        Return quote
    End Function
End Class
