' Builds the field-mapping tables that the import form's grids show, one for each importable
' record type: accounts, contacts, opportunities, quotations, sales, campaigns, cases and
' activities. One method creates each DataTable with a label column and a mapping column, fills
' its rows in display order, binds it to its Janus GridEX, lets the grid build its columns from
' the table, and makes the label column read-only. Which rows appear depends on inputs read once
' at the start: coordinate support, the advanced-fields and notes check boxes, the notes count,
' whether the connection is single, and the named objects and detail field lists held in
' GlobalCache. Only the account table is kept in a form field and registered with the form's
' component container.
Imports Janus.Windows.GridEX
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Services.Import

Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData.MetaData
Imports WellaBex.CommonData.Objects
Imports WellaBex.BusinessLayer.Services.Import.Importers

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form


#Region "Methods"

    ''' <summary>
    ''' Rebuilds every mapping grid from scratch, so any mapping the user typed into a grid before
    ''' the call is lost. Rows are added in the order the user sees them. The first cell is the
    ''' label shown to the user, and the second is a prefilled default mapping or an empty string
    ''' when nothing is preset.
    ''' </summary>
    Private Sub TableMapping()


        ' Both flags are read once so every table in this call is built from the same settings,
        ' even if the check box changes while the method runs.
        Dim bCoordsSupported As Boolean = GlobalCache.Instance.CoordsSupported
        Dim bImportAdvancedFields As Boolean = chkImportAdvancedFields.Checked

        ' iBound is the last zero-based note index and drives the "Note n" loops further down. For
        ' example, a notes count of 3 gives iBound = 2, so the loop runs for i = 0, 1, 2 and adds
        ' "Note 1", "Note 2" and "Note 3". An unchecked box gives -1, and then no note rows are
        ' added.
        Dim iBound As Integer
        If chkImportNotes.Checked Then
            ' A notes count of 0 with the box checked also gives -1. That count still skips the
            ' numbered note rows, and it also skips the single "Note" row in quotations and sales,
            ' because those rows are gated on iBound >= 0.
            iBound = CInt(numImportNotes.Value - 1)
        Else
            iBound = -1
        End If


        ' The account table is rebuilt on every call, like all other tables. The previous one is
        ' taken out of the form's container and disposed first.
        If accountMappingTable2 IsNot Nothing Then
            components.Remove(accountMappingTable2)
            accountMappingTable2.Dispose()
        End If
        accountMappingTable2 = New DataTable("AccountMapping")

        ' The container is created here if it does not exist yet, so the new table can be
        ' registered and is disposed together with the form.
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        components.Add(accountMappingTable2)

        ' The column names become the grid's column keys once RetrieveStructure runs.
        accountMappingTable2.Columns.Add("AccountField")
        accountMappingTable2.Columns.Add("MappingField")

        accountMappingTable2.Rows.Add(New Object() {"Account", ""})
        accountMappingTable2.Rows.Add(New Object() {"Site", ""})
        accountMappingTable2.Rows.Add(New Object() {"Phone", ""})
        accountMappingTable2.Rows.Add(New Object() {"Website", ""})

        accountMappingTable2.Rows.Add(New Object() {"Address1", ""})
        accountMappingTable2.Rows.Add(New Object() {"Address2", ""})
        accountMappingTable2.Rows.Add(New Object() {"City", ""})
        accountMappingTable2.Rows.Add(New Object() {"State", ""})
        accountMappingTable2.Rows.Add(New Object() {"Country", ""})
        accountMappingTable2.Rows.Add(New Object() {"Postal Code", ""})

        accountMappingTable2.Rows.Add(New Object() {"Description", ""})

        ' These two labels come from UserFieldsHelper rather than literals, so their text follows
        ' the user-defined names for the account type fields.
        accountMappingTable2.Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountType1), ""})
        accountMappingTable2.Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountType2), ""})

        ' Passes the account detail field list, together with the account unique-key combo box and
        ' its label, to AddCustomFields, which adds rows to this table.
        AddCustomFields(accountMappingTable2, AccountDetailFieldList.GetDetailFieldList(), Me.cmbAccountUniqueKey, Me.lblAccountUniqueKey)

        ' "Lead Source" is the one account row with a preset mapping, "LeadSource". Every other
        ' fixed account row starts empty.
        accountMappingTable2.Rows.Add(New Object() {"Lead Source", "LeadSource"})

        ' The Owner row is offered only when ConnectionManager.IsSingle is false. The contact and
        ' activity tables use the same check.
        If Not ConnectionManager.IsSingle Then
            accountMappingTable2.Rows.Add(New Object() {"Owner", ""})
        End If

        ' The per-type address rows need both coordinate support and the advanced-fields box. If
        ' either is off, only the plain address rows added above are offered.
        If bCoordsSupported Then

            Dim addressFields() As String = New String() {"Address1", "Address2", "City", "State", "Country", "Postal Code"}

            If bImportAdvancedFields Then

                ' Adds one block of six rows for each named shipping address type. For example,
                ' two types named "A" and "B" add 12 rows, from "Shipping Address - A: Address1"
                ' to "Shipping Address - B: Postal Code".
                For Each shippingAddressType In GlobalCache.Instance.GetNamedObjects(Coords.AccountShippingAddressTypeID)

                    For Each addressField In addressFields
                        ' Only the label is supplied here, so DataTable leaves MappingField as
                        ' DBNull instead of an empty string. The same applies to every
                        ' single-element row in this method.
                        accountMappingTable2.Rows.Add(New Object() {String.Format("Shipping Address - {0}: {1}", shippingAddressType.Name, addressField)})
                    Next

                Next

                ' Billing address types follow the shipping blocks and use the same six field
                ' suffixes with a "Billing Address - " prefix.
                For Each addressType In GlobalCache.Instance.GetNamedObjects(Coords.AccountBillingAddressTypeID)

                    For Each addressField In addressFields
                        accountMappingTable2.Rows.Add(New Object() {String.Format("Billing Address - {0}: {1}", addressType.Name, addressField)})                        
                    Next

                Next


            End If
        End If

        ' Note rows always come after the custom and address rows, so they sit at the bottom of
        ' the grid.
        For i As Integer = 0 To iBound
            accountMappingTable2.Rows.Add(New Object() {String.Format("Note {0}", i + 1)})
        Next

        gridAccountMapping.DataSource = accountMappingTable2
        ' RetrieveStructure creates the grid columns from the bound table. The column settings
        ' that follow depend on it, because RootTable.Columns is filled only after this call.
        gridAccountMapping.RetrieveStructure()

        ' Column 0 holds the target field label, so it is made read-only and only the mapping
        ' column stays editable. Each table below ends with the same bind, retrieve and lock
        ' sequence.
        gridAccountMapping.RootTable.Columns(0).EditType = EditType.NoEdit


         


        
        ' Unlike the account table, this table and the ones that follow are held only in local
        ' variables and reached afterwards through their grid's DataSource.
        Dim contactMappingTable As New DataTable("ContactMapping")

        contactMappingTable.Columns.Add("ContactField")
        contactMappingTable.Columns.Add("MappingField")

        contactMappingTable.Rows.Add(New Object() {"Account", ""})
        contactMappingTable.Rows.Add(New Object() {"Site", ""})
        contactMappingTable.Rows.Add(New Object() {"First Name", ""})
        contactMappingTable.Rows.Add(New Object() {"Last Name", ""})
        contactMappingTable.Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType1), ""})
        contactMappingTable.Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType2), ""})
        contactMappingTable.Rows.Add(New Object() {"Title", ""})
        contactMappingTable.Rows.Add(New Object() {"Salutation", ""})
        contactMappingTable.Rows.Add(New Object() {"Email", ""})
        contactMappingTable.Rows.Add(New Object() {"Middle Name", ""})
        contactMappingTable.Rows.Add(New Object() {"Prefix Name", ""})
        contactMappingTable.Rows.Add(New Object() {"Suffix Name", ""})
        contactMappingTable.Rows.Add(New Object() {"Lead Source", "LeadSource"})

        ' The fixed "Email" row above stands for the primary contact email type, so that type adds
        ' nothing here. The second email type gets the fixed label "Email2", and any other type is
        ' offered as "Email: <name>" only with advanced fields on.
        If bCoordsSupported Then
            For Each type In GlobalCache.Instance.GetNamedObjects(Coords.ContactEmailTypeID)
                Select Case type.ID
                    Case Coords.CoordTypeID_ContactEmail ' we know its a contact email so dont worry about it
                    Case Coords.CoordTypeID_ContactEmail2
                        contactMappingTable.Rows.Add(New Object() {"Email2", ""})

                    Case Else
                        If bImportAdvancedFields Then
                            contactMappingTable.Rows.Add(New Object() {"Email: " & type.Name, ""})
                        End If
                End Select
            Next
        End If

        ' These fixed phone rows come after the email-type rows, so their position in the grid
        ' shifts with the number of email types added above.
        contactMappingTable.Rows.Add(New Object() {"Phone", ""})
        contactMappingTable.Rows.Add(New Object() {"Phone Ext", ""})
        contactMappingTable.Rows.Add(New Object() {"Mobile", ""})
        contactMappingTable.Rows.Add(New Object() {"Fax", ""})

        ' Add address lines

        Dim addressLines() As String
        ' The same six address suffixes are reused below to build the home and named-type address
        ' rows.
        addressLines = New String() {"Address1", "Address2", "City", "State", "Country", "Postal Code"}

        For Each addressLine As String In addressLines
            contactMappingTable.Rows.Add(New Object() {addressLine, ""})
        Next

        If bCoordsSupported Then
            ' Business phone, fax and mobile already have fixed rows ("Phone", "Fax", "Mobile"),
            ' so their cases add nothing. Home phone gets a fixed "Home Phone" row, and other
            ' phone types appear as "Phone: <name>" only with advanced fields on.
            For Each type In GlobalCache.Instance.GetNamedObjects(Coords.ContactPhoneTypeID)
                Select Case type.ID
                    Case Coords.CoordTypeID_ContactBusinessPhone ' we know these ones so dont worry


                    Case Coords.CoordTypeID_ContactFax
                    Case Coords.CoordTypeID_ContactMobilePhone ' dont add this

                    Case Coords.CoordTypeID_ContactHomePhone
                        contactMappingTable.Rows.Add(New Object() {"Home Phone", ""})

                    Case Else
                        If bImportAdvancedFields Then
                            contactMappingTable.Rows.Add(New Object() {"Phone: " & type.Name, ""})
                        End If
                End Select
            Next


            ' The business address is covered by the plain address rows. The home address adds six
            ' rows such as "Home City", and any other type adds six rows such as "Address -
            ' <name>: City" when advanced fields are on.
            For Each type In GlobalCache.Instance.GetNamedObjects(Coords.ContactAddressTypeID)
                Select Case type.ID
                    Case Coords.CoordTypeID_ContactBusinessAddress
                    Case Coords.CoordTypeID_ContactHomeAddress
                        For Each addressline In addressLines
                            contactMappingTable.Rows.Add(New Object() {"Home " & addressline, ""})
                        Next

                    Case Else
                        If bImportAdvancedFields Then
                            For Each addressline In addressLines
                                contactMappingTable.Rows.Add(New Object() {String.Format("Address - {0}: {1}", type.Name, addressline)})

                            Next

                        End If
                End Select
            Next
        End If

        ' advanced custom fields here
        AddCustomFields(contactMappingTable, GlobalCache.Instance.GetContactDetailFieldList(), Me.cmbContactUniqueKey, Me.lblContactUniqueKey)

        ' Owner is added after the custom fields here, whereas the account table adds it after
        ' "Lead Source".
        If Not ConnectionManager.IsSingle Then
            contactMappingTable.Rows.Add(New Object() {"Owner", ""})
        End If


        ' "Contact ID" is always present, and comes after the custom fields and Owner but before
        ' the note rows.
        contactMappingTable.Rows.Add(New Object() {"Contact ID", ""})

        For i As Integer = 0 To iBound
            contactMappingTable.Rows.Add(New Object() {String.Format("Note {0}", i + 1)})
        Next

        gridContactMapping.DataSource = contactMappingTable
        gridContactMapping.RetrieveStructure()

        gridContactMapping.RootTable.Columns(0).EditType = EditType.NoEdit

        ' oppty

        Dim opportunityMappingTable As New DataTable("OpportunityMapping")

        ' The label column is also named "ContactField" in this table and the tables that follow.
        opportunityMappingTable.Columns.Add("ContactField")
        opportunityMappingTable.Columns.Add("MappingField")

        ' Most opportunity rows come with a preset mapping name. "Contact ID" and "Owner" start
        ' empty.
        opportunityMappingTable.Rows.Add(New Object() {"Opportunity", "Opportunity"})
        opportunityMappingTable.Rows.Add(New Object() {"Account", "AccountName"})
        opportunityMappingTable.Rows.Add(New Object() {"Site", "BranchName"})
        opportunityMappingTable.Rows.Add(New Object() {"First Name", "PartnerFirstName"})
        opportunityMappingTable.Rows.Add(New Object() {"Last Name", "PartnerLastName"})
        opportunityMappingTable.Rows.Add(New Object() {"Entered Date", "EnteredDate"})
        opportunityMappingTable.Rows.Add(New Object() {"Contact ID", ""})

        opportunityMappingTable.Rows.Add(New Object() {"Product", "ProductName"})
        opportunityMappingTable.Rows.Add(New Object() {"Amount", "Amount"})
        opportunityMappingTable.Rows.Add(New Object() {"Close Date", "CloseDate"})
        opportunityMappingTable.Rows.Add(New Object() {"Lead Source", "LeadSource"})
        opportunityMappingTable.Rows.Add(New Object() {"Description", "Description"})
        opportunityMappingTable.Rows.Add(New Object() {"Sales Stage", "SaleStageName"})
        opportunityMappingTable.Rows.Add(New Object() {"Next Step", "NextStep"})

        ' Owner is added here without the IsSingle check that the account and contact tables
        ' apply.
        opportunityMappingTable.Rows.Add(New Object() {"Owner", ""})


        ' One row per opportunity detail field, using the field's name as the label and an empty
        ' mapping.
        For Each field In GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)
            opportunityMappingTable.Rows.Add(New Object() {field.Name, ""})
        Next


        ' Opportunities get numbered note rows, like accounts and contacts, driven by the same
        ' iBound.
        For i As Integer = 0 To iBound
            opportunityMappingTable.Rows.Add(New Object() {String.Format("Note {0}", i + 1)})
        Next

        gridOpportunityMapping.DataSource = opportunityMappingTable
        gridOpportunityMapping.RetrieveStructure()

        gridOpportunityMapping.RootTable.Columns(0).EditType = EditType.NoEdit

        ' quotes

        Dim quotationMappingTable As New DataTable("QuotationMapping")

        quotationMappingTable.Columns.Add("ContactField")
        quotationMappingTable.Columns.Add("MappingField")

        ' Quotation rows carry preset mapping names, including "ContactID" for Contact ID. "Owner"
        ' and the detail-field rows start empty.
        quotationMappingTable.Rows.Add(New Object() {"Quote #", "QuoteNumber"})
        quotationMappingTable.Rows.Add(New Object() {"Quote Date", "QuoteDate"})
        quotationMappingTable.Rows.Add(New Object() {"Account", "AccountName"})
        quotationMappingTable.Rows.Add(New Object() {"Site", "BranchName"})
        quotationMappingTable.Rows.Add(New Object() {"First Name", "PartnerFirstName"})
        quotationMappingTable.Rows.Add(New Object() {"Last Name", "PartnerLastName"})
        quotationMappingTable.Rows.Add(New Object() {"Contact ID", "ContactID"})

        quotationMappingTable.Rows.Add(New Object() {"Description", "Description"})
        quotationMappingTable.Rows.Add(New Object() {"Lead Source", "LeadSource"})
        quotationMappingTable.Rows.Add(New Object() {"Product", "ProductName"})
        quotationMappingTable.Rows.Add(New Object() {"List Price", "ListPrice"})
        quotationMappingTable.Rows.Add(New Object() {"Qty", "Qty"})
        quotationMappingTable.Rows.Add(New Object() {"Discount", "Discount"})
        quotationMappingTable.Rows.Add(New Object() {"Status", "Status"})
        quotationMappingTable.Rows.Add(New Object() {"Term", "Term"})
        quotationMappingTable.Rows.Add(New Object() {"Expiration Date", "ExpDate"})
        quotationMappingTable.Rows.Add(New Object() {"Tax Rate Percent", "RatePercent"})
        quotationMappingTable.Rows.Add(New Object() {"Shipping and Handling", "SH"})

        ' Quotations get one unnumbered "Note" row whenever notes are enabled with a count of at
        ' least 1, whatever that count is. For example, a count of 3 still adds just this one row.
        If iBound >= 0 Then
            quotationMappingTable.Rows.Add(New Object() {"Note"})
        End If

        ' Billing rows preset to Bt* names and shipping rows preset to St* names enclose the
        ' quotation detail fields, so those custom rows appear between the two address blocks.
        quotationMappingTable.Rows.Add(New Object() {"Billing Address Line 1", "BtAddress1"})
        quotationMappingTable.Rows.Add(New Object() {"Billing Address Line 2", "BtAddress2"})
        quotationMappingTable.Rows.Add(New Object() {"Billing Address City", "BtCity"})
        quotationMappingTable.Rows.Add(New Object() {"Billing Address State", "BtState"})
        quotationMappingTable.Rows.Add(New Object() {"Billing Address Country", "BtCountry"})
        quotationMappingTable.Rows.Add(New Object() {"Billing Address Postal Code", "BtZip"})

        For Each field In GlobalCache.Instance.GetQuotationDetailFieldList(False)
            quotationMappingTable.Rows.Add(New Object() {field.Name, ""})
        Next

        quotationMappingTable.Rows.Add(New Object() {"Shipping Address Line 1", "StAddress1"})
        quotationMappingTable.Rows.Add(New Object() {"Shipping Address Line 2", "StAddress2"})
        quotationMappingTable.Rows.Add(New Object() {"Shipping Address City", "StCity"})
        quotationMappingTable.Rows.Add(New Object() {"Shipping Address State", "StState"})
        quotationMappingTable.Rows.Add(New Object() {"Shipping Address Country", "StCountry"})
        quotationMappingTable.Rows.Add(New Object() {"Shipping Address Postal Code", "StZip"})

        quotationMappingTable.Rows.Add(New Object() {"Owner", ""})
        ' "Tax Rate" is the last row, after Owner, and is separate from "Tax Rate Percent" above.
        quotationMappingTable.Rows.Add(New Object() {"Tax Rate", "Rate"})       

        gridQuotationMapping.DataSource = quotationMappingTable
        gridQuotationMapping.RetrieveStructure()

        gridQuotationMapping.RootTable.Columns(0).EditType = EditType.NoEdit


        ' Sales

        Dim dmsaleMappingTable As New DataTable("SaleMapping")

        dmsaleMappingTable.Columns.Add("ContactField")
        dmsaleMappingTable.Columns.Add("MappingField")

        ' The sales rows mirror the quotation table, but carry a single "Address" block mapped to
        ' the Bt* names and no shipping rows.
        dmsaleMappingTable.Rows.Add(New Object() {"Order #", "OrderNumber"})
        dmsaleMappingTable.Rows.Add(New Object() {"Order Date", "OrderDate"})
        dmsaleMappingTable.Rows.Add(New Object() {"Account", "AccountName"})
        dmsaleMappingTable.Rows.Add(New Object() {"Site", "BranchName"})
        dmsaleMappingTable.Rows.Add(New Object() {"First Name", "PartnerFirstName"})
        dmsaleMappingTable.Rows.Add(New Object() {"Last Name", "PartnerLastName"})
        dmsaleMappingTable.Rows.Add(New Object() {"Contact ID", "ContactID"})

        dmsaleMappingTable.Rows.Add(New Object() {"Sale Description", "SaleDescription"})
        dmsaleMappingTable.Rows.Add(New Object() {"Lead Source", "LeadSource"})
        dmsaleMappingTable.Rows.Add(New Object() {"Product", "ProductName"})
        dmsaleMappingTable.Rows.Add(New Object() {"Product Description", "ProductDescription"})
        dmsaleMappingTable.Rows.Add(New Object() {"List Price", "ListPrice"})
        dmsaleMappingTable.Rows.Add(New Object() {"Qty", "Qty"})
        dmsaleMappingTable.Rows.Add(New Object() {"Discount", "Discount"})
        dmsaleMappingTable.Rows.Add(New Object() {"Status", "Status"})
        dmsaleMappingTable.Rows.Add(New Object() {"Term", "Term"})
        dmsaleMappingTable.Rows.Add(New Object() {"Owner", ""})        
        dmsaleMappingTable.Rows.Add(New Object() {"Tax Rate Percent", "RatePercent"})
        dmsaleMappingTable.Rows.Add(New Object() {"Shipping and Handling", "SH"})

        ' Like quotations, sales get a single "Note" row rather than numbered notes.
        If iBound >= 0 Then
            dmsaleMappingTable.Rows.Add(New Object() {"Note"})
        End If

        dmsaleMappingTable.Rows.Add(New Object() {"Address Line 1", "BtAddress1"})
        dmsaleMappingTable.Rows.Add(New Object() {"Address Line 2", "BtAddress2"})
        dmsaleMappingTable.Rows.Add(New Object() {"Address City", "BtCity"})
        dmsaleMappingTable.Rows.Add(New Object() {"Address State", "BtState"})
        dmsaleMappingTable.Rows.Add(New Object() {"Address Country", "BtCountry"})
        dmsaleMappingTable.Rows.Add(New Object() {"Address Postal Code", "BtZip"})

        ' Sales custom fields go through AddCustomFields with the sale unique-key combo box and
        ' label, while quotations add their detail fields directly.
        AddCustomFields(dmsaleMappingTable, GlobalCache.Instance.GetSaleDetailFieldList(False), Me.cmbSaleUniqueKey, Me.lblSaleUniqueKey)

        gridSaleMapping.DataSource = dmsaleMappingTable
        gridSaleMapping.RetrieveStructure()

        gridSaleMapping.RootTable.Columns(0).EditType = EditType.NoEdit

        ' Campaigns

        Dim campaignMappingTable As New DataTable("campaignMapping")

        campaignMappingTable.Columns.Add("ContactField")
        campaignMappingTable.Columns.Add("MappingField")

        ' Every fixed campaign row starts with an empty mapping. Owner is added without the
        ' IsSingle check.
        campaignMappingTable.Rows.Add(New Object() {"Name", ""})
        campaignMappingTable.Rows.Add(New Object() {"Description", ""})
        campaignMappingTable.Rows.Add(New Object() {"Start Date", ""})
        campaignMappingTable.Rows.Add(New Object() {"End Date", ""})
        campaignMappingTable.Rows.Add(New Object() {"Owner", ""})
        campaignMappingTable.Rows.Add(New Object() {"Type", ""})
        campaignMappingTable.Rows.Add(New Object() {"Status", ""})
        campaignMappingTable.Rows.Add(New Object() {"Number Sent", ""})
        campaignMappingTable.Rows.Add(New Object() {"Expected Response", ""})
        campaignMappingTable.Rows.Add(New Object() {"Expected Revenue", ""})
        campaignMappingTable.Rows.Add(New Object() {"Actual Cost", ""})

        ' Campaign detail fields come from the generic object detail list for the campaign object
        ' type.
        For Each field In GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.CampaignID)
            campaignMappingTable.Rows.Add(New Object() {field.Name, ""})
        Next

        gridCampaignsMapping.DataSource = campaignMappingTable
        gridCampaignsMapping.RetrieveStructure()

        gridCampaignsMapping.RootTable.Columns(0).EditType = EditType.NoEdit

        ' Cases

        Dim caseMappingTable As New DataTable("caseMapping")

        caseMappingTable.Columns.Add("ContactField")
        caseMappingTable.Columns.Add("MappingField")

        ' The case table has a fixed set of five rows and no custom or note rows, and none of them
        ' comes with a preset mapping.
        caseMappingTable.Rows.Add(New Object() {"Number", ""})
        caseMappingTable.Rows.Add(New Object() {"Tit;e", ""})
        caseMappingTable.Rows.Add(New Object() {"Notes", ""})
        caseMappingTable.Rows.Add(New Object() {"Status", ""})
        caseMappingTable.Rows.Add(New Object() {"Owner", ""})

        gridCasesMapping.DataSource = caseMappingTable
        gridCasesMapping.RetrieveStructure()

        gridCasesMapping.RootTable.Columns(0).EditType = EditType.NoEdit

        ' Activities

        Dim activityMappingTable As New DataTable("ActivityMapping")

        ' The activity table has three columns, so each row supplies three values.
        activityMappingTable.Columns.Add("ContactField")
        activityMappingTable.Columns.Add("MappingField")
        activityMappingTable.Columns.Add("SourceField") ' this enables the user to choose another "select" column for further matching

        activityMappingTable.Rows.Add(New Object() {"Activity", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Activity Type", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Account", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Site", "", ""})
        activityMappingTable.Rows.Add(New Object() {"First Name", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Last Name", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Contact ID", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Start Date", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Completed", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Status", "", ""})
        activityMappingTable.Rows.Add(New Object() {"ID", "", ""})
        activityMappingTable.Rows.Add(New Object() {"Notes", "", ""})

        If Not ConnectionManager.IsSingle Then

            activityMappingTable.Rows.Add(New Object() {"Owner", "", ""})
            activityMappingTable.Rows.Add(New Object() {"Created by", "", ""})
        End If

        ' A category row is offered only when at least one named object exists for that category.
        ' Its label is the user-defined category name, and its hidden SourceField is preset to
        ' "Cat 1" or "Cat 2".
        If GlobalCache.Instance.GetNamedObjects(ObjectTypeID.ActivityCat1).Any Then
            activityMappingTable.Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.TaskCategory1), "", "Cat 1"})
        End If

        If GlobalCache.Instance.GetNamedObjects(ObjectTypeID.ActivityCat2).Any Then
            activityMappingTable.Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.TaskCategory2), "", "Cat 2"})
        End If

        gridActivityMapping.DataSource = activityMappingTable
        gridActivityMapping.RetrieveStructure()

        ' SourceField exists only once RetrieveStructure has run, so it can be hidden just here.
        ' It stays in the data while the grid does not show it.
        gridActivityMapping.RootTable.Columns("SourceField").Visible = False
        gridActivityMapping.RootTable.Columns(0).EditType = EditType.NoEdit


    End Sub

#End Region

End Class
