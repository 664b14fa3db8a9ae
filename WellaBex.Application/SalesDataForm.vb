' Provides the data-entry form for a single sale record, built on DataForm, which supplies the
' current item, data binding, group-edit and edit-permission hooks. Whenever the data source
' changes, OnDataSourceChangedInner binds the sale's properties to controls inside
' SaleDataControl1 and the field list, and for normal items hands the binding context to the tabs
' control. CanEditCurrentItem decides whether the record may be changed, and UpdateEditable
' applies that decision to the three child controls. ValidateData first runs the validation
' service created in OnLoad, then checks the required contact, account, sale number and
' description, marking each failing control through errorProvider. On close, the window size is
' written to user settings.
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

Public Class SalesDataForm
    Inherits DataForm

#Region "Public Methods"

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private WithEvents currentSale As Sale

    ''' <summary>
    ''' Created in OnLoad and stays Nothing until then; ValidateData skips the service check while
    ''' it is Nothing.
    ''' </summary>
    Private validationService As UiValidationService(Of CDocument)

    Public Sub UpdateReadOnlyFields()
        SaleDataControl1.UpdateReadOnlyFields()
    End Sub

    ''' <summary>
    ''' With no sale selected, both combos become writable. Otherwise each combo is shown with the
    ''' sale's stored id and name through UpdateReadOnly, with user updates switched off only for
    ''' the time of those two calls.
    ''' </summary>
    Private Sub OpportunitiesDataForm_CurrentItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentItemChanged
        Dim selectedSale As Sale = CType(Me.CurrentItem, Sale)
        If selectedSale Is Nothing Then
            SaleDataControl1.cmbContact.ReadOnly = False
            SaleDataControl1.cmbAccount.ReadOnly = False
        Else
            SaleDataControl1.EnableUserUpdates(False)

            SaleDataControl1.cmbContact.UpdateReadOnly(selectedSale.ContactId, selectedSale.ContactName)
            SaleDataControl1.cmbAccount.UpdateReadOnly(selectedSale.AccountId, selectedSale.AccountName)

            SaleDataControl1.EnableUserUpdates(True)

        End If

    End Sub


    Protected Overrides ReadOnly Property ContactComboBox() As ContactsComboBox
        Get
            Return SaleDataControl1.cmbContact
        End Get
    End Property

    Protected Overrides ReadOnly Property AccountComboBox() As AccountsComboBox
        Get
            Return SaleDataControl1.cmbAccount
        End Get
    End Property

    ''' <summary>
    ''' Without ModifyOwn access to the sale module the item is treated as Nothing, so the result is
    ''' False. With access, a sale is editable in advanced search, when it is new, or when the
    ''' current user owns it under standard ownership. A missing current item is never editable.
    ''' </summary>
    Protected Overrides Function CanEditCurrentItem() As Boolean
        Dim selectedSale As Sale

        If Not WellaBexApp.HasAccessToModule(WellaBex.CommonData.ObjectTypeID.SaleID, AccessPermissionLevels.ModifyOwn) Then
            selectedSale = Nothing
        Else
            selectedSale = CType(Me.CurrentItem, Sale)
        End If

        If selectedSale IsNot Nothing Then

            If IsAdvancedSearch _
            OrElse selectedSale.IsNew _
            OrElse WellaBex.BusinessLayer.Settings.IsOwner(selectedSale, WellaBex.CommonData.DataManagement.OwnershipMode.Standard) _
            Then Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' A single flag drives both data controls and the tabs, so they always share one editable
    ''' state.
    ''' </summary>
    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)

        SaleDataControl1.Enabled = canEdit
        SaleFieldListEditControl1.Enabled = canEdit
        SaleDataTabsControl1.SetEditable(canEdit)

    End Sub

    Public Overrides Property IsGroupEdit() As Boolean
        Get
            Return MyBase.IsGroupEdit
        End Get
        Set(ByVal value As Boolean)
            ' The flag is kept in the base class and also passed to SaleDataControl1, so the form
            ' and its data control agree on group-edit mode.
            MyBase.IsGroupEdit = value

            SaleDataControl1.SetGroupEdit(value)
        End Set
    End Property

    Protected Overrides Sub OnDataSourceChangedInner()
        ' Each call pairs a control, the control property to bind, and the sale property it reads
        ' and writes.
        Me.AddBinding(SaleDataControl1.cmbAccount, "SelectedId", "AccountId")
        Me.AddBinding(SaleDataControl1.cmbContact, "SelectedId", "ContactId")
        Me.AddBinding(SaleDataControl1.txtQuoteNumber, "Text", "OrderNumber")
        Me.AddBinding(SaleDataControl1.txtDescription, "Text", "Description")
        Me.AddBinding(SaleDataControl1.calendarEnteredDate, "Value", "CreationLocal")
        Me.AddBinding(SaleDataControl1.caendarSaleDate, "Value", "OrderDate")
        Me.AddBinding(SaleDataControl1.cmbTerm, "SelectedId", "TermId")
        Me.AddBinding(SaleDataControl1.cmbStatus, "SelectedId", "StatusID")
        Me.AddBinding(SaleDataControl1.txtCommission, "Value", "TotalCommission")
        Me.AddBinding(SaleDataControl1.txtTaxRate, "Value", "TaxRate")

        Me.AddBinding(SaleDataControl1.txtShippingAndHandling, "Value", "ShipmentAndHandling")

        Me.AddBinding(SaleDataControl1.BtAddress.txtAddress1, "Text", "BtAddress1")
        Me.AddBinding(SaleDataControl1.BtAddress.txtAddress2, "Text", "BtAddress2")
        Me.AddBinding(SaleDataControl1.BtAddress.txtCity, "Text", "BtCity")
        Me.AddBinding(SaleDataControl1.BtAddress.cmbProvince, "SelectedCode", "BtState")
        Me.AddBinding(SaleDataControl1.BtAddress.CountrySelector, "CountryInfo", "BtCountryInfo")
        Me.AddBinding(SaleDataControl1.BtAddress.txtZip, "Text", "BtZip")

        Me.AddBinding(SaleDataControl1.cmbSaleRep, "SelectedUserId", "SaleRepID")

        ' During group edit these four amounts stay unbound, so editing several sales at once
        ' never writes tax, subtotal, total or cost.
        If Not IsGroupEdit Then
            Me.AddBinding(SaleDataControl1.txtTax, "Value", "Tax")
            Me.AddBinding(SaleDataControl1.txtSubTotal, "Value", "SubTotal")
            Me.AddBinding(SaleDataControl1.txtTotal, "Value", "Total")
            Me.AddBinding(SaleDataControl1.txtCost, "Value", "Cost")
        End If

        Me.AddBinding(SaleDataControl1.txtNote, "Text", "Note")
        Me.AddBinding(SaleDataControl1.LeadBox1, "Value", "LeadID")
        Me.AddBinding(SaleDataControl1.LeadSourcesComboBox, "SelectedId", "LeadSourceID")
        Me.AddBinding(SaleDataControl1.cmbCampaign, "SelectedId", "CampaignId")


        Me.AddBinding(SaleFieldListEditControl1, "DataSource", "DetailDatas")

        ' The tabs share the form's BindingContext so they follow the same current record as the
        ' other bound controls.
        If IsNormalItem Then
            SaleDataTabsControl1.BindingContext = Me.BindingContext
            SaleDataTabsControl1.DataSource = DataSource
            SaleDataTabsControl1.BindCustomTabs()
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The service must exist before AddControl. The next call ties the sale number box to the
        ' DocumentNumber rule of CDocument.
        CreateValidationService(Of CDocument)(validationService)

        validationService.AddControl(SaleDataControl1.txtQuoteNumber, "DocumentNumber")
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.SaleID
        End Get
    End Property

    Public Overrides Function ValidateData() As Boolean

        ' Items that are not normal pass validation with no checks at all.
        If Not IsNormalItem Then Return True

        Dim result As Boolean = True

        If validationService IsNot Nothing Then
            ' A failing service check returns at once, before any of the required-field errors
            ' below are cleared or set.
            If Not validationService.Validate Then Return False
        End If

        ' Each error is cleared before its check, so a message from an earlier attempt disappears
        ' once the field is filled. A failing check sets result to False but lets the remaining
        ' checks run, so an empty contact and an empty description are both flagged in one pass.
        errorProvider.SetError(SaleDataControl1.cmbContact, "")
        If SaleDataControl1.cmbContact.SelectedId.Equals(System.Guid.Empty) Then
            errorProvider.SetError(SaleDataControl1.cmbContact, "Contact is required.")
            result = False
        End If

        errorProvider.SetError(SaleDataControl1.cmbAccount, "")
        ' An account is required only while the combo is writable; a read-only account combo skips
        ' this check.
        If SaleDataControl1.cmbAccount.ReadOnly = False Then
            If SaleDataControl1.cmbAccount.SelectedId.Equals(System.Guid.Empty) Then
                errorProvider.SetError(SaleDataControl1.cmbAccount, "Account is required.")
                result = False
            End If
        End If

        If String.IsNullOrEmpty(SaleDataControl1.txtQuoteNumber.Text) Then
            errorProvider.SetError(SaleDataControl1.txtQuoteNumber, "Sale number is required.")
            result = False
        Else
            errorProvider.SetError(SaleDataControl1.txtQuoteNumber, "")
        End If

        If String.IsNullOrEmpty(SaleDataControl1.txtDescription.Text) Then
            errorProvider.SetError(SaleDataControl1.txtDescription, "Description is required.")
            result = False
        Else
            errorProvider.SetError(SaleDataControl1.txtDescription, "")
        End If

        Return result

    End Function

#End Region


    Private Sub DataForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The size is saved at once on every close, so the value persists beyond the session.
        My.Settings.QuoteFormSize = Me.Size
        My.Settings.Save()

    End Sub
End Class
