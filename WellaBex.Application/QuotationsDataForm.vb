' Edits a single quotation record, or a group of them, inside a data form by binding the
' quotation's properties to controls in an embedded data control, a detail field list and a tab
' control. Editing is allowed only when the user has workgroup access to the quotation module and,
' for saved records outside advanced search, edit ownership. When the data source changes, the
' controls are initialized and rebound. When the current item changes, the contact and account
' combos are refreshed. Saving depends on ValidateData, which runs a validation service and then
' its own required-field checks. The form size is stored when the form closes.
Imports Csla.Rules.CommonRules
Imports Csla.Rules
Imports WellaBex.CommonData
Imports DevExpress.XtraEditors

Public Class QuotationsDataForm
    Inherits DataForm

    ''' <summary>
    ''' Created in OnLoad, so it can still be Nothing before the form loads; ValidateData checks for
    ''' that.
    ''' </summary>
    Private validationService As UiValidationService(Of CommonData.CDocument)

#Region "Constructor"

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

    Protected Overrides Function CanEditCurrentItem() As Boolean
        ' The cast happens only when the user has workgroup-level access to quotations; otherwise
        ' editableSession is Nothing and editing is refused.
        Dim editableSession = If(WellaBexApp.HasAccessToModule(ObjectTypeID.QuotationID, BusinessLayer.AccessPermissionLevels.Workgroup), CType(CurrentItem, BusinessLayer.Quotation), Nothing)
        If editableSession IsNot Nothing Then
            ' New quotations and advanced search skip the ownership check; any other saved
            ' quotation needs edit ownership.
            If Not IsAdvancedSearch AndAlso Not editableSession.IsNew AndAlso Not BusinessLayer.Settings.IsOwner(editableSession, CommonData.DataManagement.OwnershipMode.Edit) Then Return False
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The service must exist before controls are registered with it; the quote number box is
        ' then validated under the DocumentNumber key.
        Me.CreateValidationService(validationService)
        Me.validationService.AddControl(Me.QuotationDataControl1.txtQuoteNumber, "DocumentNumber")
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.QuotationID
        End Get
    End Property

    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)
        ' All three child controls follow the same flag, so the form is never left partly
        ' editable.
        Me.QuotationDataControl1.Enabled = canEdit
        Me.QuotationFieldListEditControl1.Enabled = canEdit
        Me.QuotationDataTabsControl1.SetEditable(canEdit)
    End Sub

    Private WithEvents currentQuotation As BusinessLayer.Quotation

    Public Sub UpdateReadOnlyFields()
        Me.QuotationDataControl1.UpdateReadOnlyFields()
    End Sub

    ''' <summary>
    ''' With no current item, both combos are unlocked. Otherwise they are refreshed from the
    ''' quotation's ids and names while user updates on the data control are switched off, and
    ''' updates are switched back on afterwards.
    ''' </summary>
    Private Sub OpportunitiesDataForm_CurrentItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.CurrentItemChanged
        Dim quote = CType(Me.CurrentItem, BusinessLayer.Quotation)
        If quote Is Nothing Then
            Me.QuotationDataControl1.cmbContact.ReadOnly = False
            Me.QuotationDataControl1.cmbAccount.ReadOnly = False
        Else
            Me.QuotationDataControl1.EnableUserUpdates(False)
            Me.QuotationDataControl1.cmbContact.UpdateReadOnly(quote.ContactId, quote.ContactName)
            Me.QuotationDataControl1.cmbAccount.UpdateReadOnly(quote.AccountId, quote.AccountName)
            Me.QuotationDataControl1.EnableUserUpdates(True)
        End If
    End Sub


    Protected Overrides Sub OnDataSourceChangedInner()
        ' Init runs before the bindings are added, so the controls are prepared before they
        ' receive values.
        Me.QuotationDataControl1.Init()

        AddBinding(Me.QuotationDataControl1.cmbAccount, "SelectedId", "AccountId")
        AddBinding(Me.QuotationDataControl1.cmbContact, "SelectedId", "ContactId")
        AddBinding(Me.QuotationDataControl1.txtQuoteNumber, "Text", "QuoteNumber")
        AddBinding(Me.QuotationDataControl1.txtDescription, "Text", "Description")
        AddBinding(Me.QuotationDataControl1.calendarEnteredDate, "Value", "QuoteDate")
        AddBinding(Me.QuotationDataControl1.caendarlExpDate, "Value", "ExpDate")
        AddBinding(Me.QuotationDataControl1.cmbStatus, "SelectedValue", "Status")
        AddBinding(Me.QuotationDataControl1.cmbTerm, "SelectedId", "TermId")
        AddBinding(Me.QuotationDataControl1.txtTaxRate, "Value", "RatePercent")
        AddBinding(Me.QuotationDataControl1.txtSH, "Value", "SH")
        AddBinding(Me.QuotationDataControl1.cmbOwner, "SelectedUserId", "OwnerId")
        AddBinding(Me.QuotationDataControl1.LeadBox, "Value", "LeadID")
        AddBinding(Me.QuotationDataControl1.LeadSourcesComboBox, "SelectedId", "LeadSourceID")
        AddBinding(Me.QuotationDataControl1.StAddress, "DefaultAddress", "StAddress")
        AddBinding(Me.QuotationDataControl1.BtAddress, "DefaultAddress", "BtAddress")
        AddBinding(Me.QuotationDataControl1.txtTax, "Value", "Tax")
        AddBinding(Me.QuotationDataControl1.txtSubTotal, "Value", "SubTotal")
        AddBinding(Me.QuotationDataControl1.txtTotal, "Value", "Total")
        AddBinding(Me.QuotationDataControl1.txtCost, "Value", "Cost")
        AddBinding(Me.QuotationDataControl1.txtNote, "Text", "Note")
        AddBinding(Me.QuotationDataControl1.chkHasShipTo, "Checked", "HasShippingAddress")
        AddBinding(Me.QuotationDataControl1.cmbCampaign, "SelectedId", "CampaignId")

        ' The quotation's detail rows become the field list's data source rather than a single
        ' property value.
        AddBinding(Me.QuotationFieldListEditControl1, "DataSource", "DetailDatas")
        ' The tabs share the form's binding context so they follow the same current item; during
        ' group edit no custom tabs are bound.
        If Not IsGroupEdit Then
            Me.QuotationDataTabsControl1.BindingContext = Me.BindingContext
            Me.QuotationDataTabsControl1.DataSource = Me.DataSource
            Me.QuotationDataTabsControl1.BindCustomTabs()
        End If
    End Sub


    Public Overrides Property IsGroupEdit() As Boolean
        Get
            Return MyBase.IsGroupEdit
        End Get
        Set(ByVal value As Boolean)
            ' Group edit mode is passed on to the data control so it can adjust its own fields.
            MyBase.IsGroupEdit = value
            Me.QuotationDataControl1.SetGroupEdit(value)
        End Set
    End Property

    Protected Overrides ReadOnly Property ContactComboBox() As ContactsComboBox
        Get
            Return Me.QuotationDataControl1.cmbContact
        End Get
    End Property

    Protected Overrides ReadOnly Property AccountComboBox() As AccountsComboBox
        Get
            Return Me.QuotationDataControl1.cmbAccount
        End Get
    End Property

    Public Overrides Function ValidateData() As Boolean
        ' Group edits skip all checks and always pass.
        If IsGroupEdit Then Return True

        Dim retValue As Boolean = True

        ' A failure in the service returns at once, before any of the error markers below are set
        ' or cleared.
        If validationService IsNot Nothing Then If Not validationService.Validate Then Return False

        ' Each field sets its own marker, and an empty string clears an earlier one, so all
        ' failures show together. For example, an empty contact with a chosen account marks the
        ' contact, clears the account marker and returns False. An unrelated contact is only
        ' checked once a contact has been chosen.
        If Me.QuotationDataControl1.cmbContact.SelectedId.Equals(Guid.Empty) Then
            errorProvider.SetError(Me.QuotationDataControl1.cmbContact, "Contact is required.")
            retValue = False
        ElseIf Me.QuotationDataControl1.DetectContactUnrelated Then
            errorProvider.SetError(Me.QuotationDataControl1.cmbContact, "Contact is not related to account. Select different contact or account.")
            retValue = False
        Else
            errorProvider.SetError(Me.QuotationDataControl1.cmbContact, "")
        End If
        If Me.QuotationDataControl1.cmbAccount.SelectedId.Equals(Guid.Empty) Then
            errorProvider.SetError(Me.QuotationDataControl1.cmbAccount, "Account is required.")
            retValue = False
        Else
            errorProvider.SetError(Me.QuotationDataControl1.cmbAccount, "")
        End If

        ' Only empty text fails here; text made only of spaces passes.
        If String.IsNullOrEmpty(Me.QuotationDataControl1.txtQuoteNumber.Text) Then
            errorProvider.SetError(Me.QuotationDataControl1.txtQuoteNumber, "Quotation number is required.")
            retValue = False
        Else
            errorProvider.SetError(Me.QuotationDataControl1.txtQuoteNumber, "")
        End If

        If String.IsNullOrEmpty(Me.QuotationDataControl1.txtDescription.Text) Then
            errorProvider.SetError(Me.QuotationDataControl1.txtDescription, "Description is required.")
            retValue = False
        Else
            errorProvider.SetError(Me.QuotationDataControl1.txtDescription, "")
        End If


        Return retValue

    End Function

    Private Sub DataForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The size is saved on every close, whatever the close reason, and is written out straight
        ' away.
        My.Settings.QuoteFormSize = Me.Size
        My.Settings.Save()
    End Sub
End Class
