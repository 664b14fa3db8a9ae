' Fills the Outlook import mapping grids of ImportForm by pairing each target account, contact or
' opportunity field with a source field name. OutlookMapping builds one DataTable per grid: fixed
' rows for the standard fields first, then the rows for configured detail fields. The account
' table is kept in a form field and built only on the first call, so later calls rebind the same
' rows. The contact and opportunity tables are rebuilt on each call. One list of Outlook contact
' field names backs the MappingField drop-down in both the account and contact grids.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns result, which starts as True and is never set to False by any statement here, so a
    ''' failure would show up only as an exception.
    ''' </summary>
    Private Function OutlookMapping() As Boolean

        Dim result As Boolean = True

        DisableMappingTableSelect()
        TableMapping()

        'Bind account mapping grid
        If accountMappingTable Is Nothing Then
            ' The table is built only when the field is Nothing, so a second call reuses the
            ' existing rows, including any mappings the user has already changed.
            accountMappingTable = New DataTable("AccountMapping")
            ' Adding the table to the form's components container ties its disposal to the form's
            ' Dispose.
            components.Add(accountMappingTable)

            'Create Account column collection
            With accountMappingTable
                .Columns.Add("AccountField")
                .Columns.Add("MappingField")
                ' SourceObj holds the AccountDetailFieldInfo of each detail-field row. The fixed
                ' rows below pass only two values, so their SourceObj stays DBNull.
                .Columns.Add("SourceObj", GetType(Object))
                Dim field_info As WellaBex.BusinessLayer.AccountDetailFieldInfo


                ' Each row is {target field label, default Outlook field}. An empty mapping leaves
                ' that target unmapped until the user picks a field.
                .Rows.Add(New Object() {"Account", "CompanyName"})
                .Rows.Add(New Object() {"Phone", "CompanyMainTelephoneNumber"})
                .Rows.Add(New Object() {"Website", "WebPage"})
                .Rows.Add(New Object() {"Address1", "BusinessAddressStreet"})
                .Rows.Add(New Object() {"Address2", ""})
                .Rows.Add(New Object() {"City", "BusinessAddressCity"})
                .Rows.Add(New Object() {"State", "BusinessAddressState"})
                .Rows.Add(New Object() {"Postal Code", "BusinessAddressPostalCode"})
                .Rows.Add(New Object() {"Description", ""})
                ' These two labels come from the user-defined type names, so their text depends on
                ' configuration rather than on a literal.
                .Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountType1), ""})
                .Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountType2), ""})

                ' One row is added per account detail field after the fixed rows, with the field
                ' info object stored in SourceObj.
                For Each field_info In AccountDetailFieldList.GetDetailFieldList
                    .Rows.Add(New Object() {field_info.Name, "", field_info})
                Next

            End With

        End If

        'Define mapping field column for account table
        Dim mappingFieldColumn As Janus.Windows.GridEX.GridEXColumn = Me.gridAccountMapping.CurrentTable.Columns("MappingField")

        'Make a drop down list of field names for them to mappingFieldColumn the Outlook field into
        Dim fieldList As New Janus.Windows.GridEX.GridEXValueListItemCollection

        fieldList.Add("FirstName", "FirstName")
        fieldList.Add("LastName", "LastName")
        fieldList.Add("AssistantName", "AssistantName")
        fieldList.Add("AssistantTelephoneNumber", "AssistantTelephoneNumber")
        fieldList.Add("Email1Address", "Email1Address")
        fieldList.Add("Email2Address", "Email2Address")
        fieldList.Add("Email3Address", "Email3Address")
        fieldList.Add("BusinessTelephoneNumber", "BusinessTelephoneNumber")
        fieldList.Add("BusinessFaxNumber", "BusinessFaxNumber")
        fieldList.Add("Business2TelephoneNumber", "Business2TelephoneNumber")
        fieldList.Add("BusinessAddressCity", "BusinessAddressCity")
        fieldList.Add("BusinessAddressCountry", "BusinessAddressCountry")
        fieldList.Add("BusinessAddressPostalCode", "BusinessAddressPostalCode")
        fieldList.Add("BusinessAddressPostalOfficeBox", "BusinessAddressPostalOfficeBox")
        fieldList.Add("BusinessAddressState", "BusinessAddressState")
        fieldList.Add("BusinessAddressStreet", "BusinessAddressStreet")
        fieldList.Add("HomeTelephoneNumber", "HomeTelephoneNumber")
        fieldList.Add("HomeFaxNumber", "HomeFaxNumber")
        fieldList.Add("Home2TelephoneNumber", "Home2TelephoneNumber")
        fieldList.Add("HomeAddressCity", "HomeAddressCity")
        fieldList.Add("HomeAddressCountry", "HomeAddressCountry")
        fieldList.Add("HomeAddressPostalCode", "HomeAddressPostalCode")
        fieldList.Add("HomeAddressPostalOfficeBox", "HomeAddressPostalOfficeBox")
        fieldList.Add("HomeAddressState", "HomeAddressState")
        fieldList.Add("HomeAddressStreet", "HomeAddressStreet")
        fieldList.Add("MailingAddressCity", "MailingAddressCity")
        fieldList.Add("MailingAddressCountry", "MailingAddressCountry")
        fieldList.Add("MailingAddressPostalCode", "MailingAddressPostalCode")
        fieldList.Add("MailingAddressPostalOfficeBox", "MailingAddressPostalOfficeBox")
        fieldList.Add("MailingAddressState", "MailingAddressState")
        fieldList.Add("MailingAddressStreet", "MailingAddressStreet")
        fieldList.Add("OtherAddressCity", "OtherAddressCity")
        fieldList.Add("OtherAddressCountry", "OtherAddressCountry")
        fieldList.Add("OtherAddressPostalCode", "OtherAddressPostalCode")
        fieldList.Add("OtherAddressPostalOfficeBox", "OtherAddressPostalOfficeBox")
        fieldList.Add("OtherAddressState", "OtherAddressState")
        fieldList.Add("OtherAddressStreet", "OtherAddressStreet")
        fieldList.Add("OfficeLocation", "OfficeLocation")
        fieldList.Add("CompanyMainTelephoneNumber", "CompanyMainTelephoneNumber")
        fieldList.Add("CompanyName", "CompanyName")
        fieldList.Add("CompanyNetworkName", "CompanyNetworkName")
        fieldList.Add("MobileTelephoneNumber", "MobileTelephoneNumber")
        fieldList.Add("WebPage", "WebPage")
        fieldList.Add("JobTitle", "JobTitle")
        ' The empty entry gives the user a way to clear a mapping, and it matches the empty
        ' defaults used in the account and contact tables.
        fieldList.Add("", "")
        fieldList.Sort()

        'Add the fields to the names column drop-down
        mappingFieldColumn.Caption = "Outlook Contact Field"
        ' The same fieldList instance is assigned to the contact grid further down, so both
        ' drop-downs offer the same choices.
        mappingFieldColumn.EditValueList = fieldList

        Me.gridAccountMapping.DataSource = accountMappingTable

        Me.gridActivityMapping.RetrieveStructure()
        Me.gridActivityMapping.RootTable.Columns.Item(0).EditType = Janus.Windows.GridEX.EditType.NoEdit

        'Bind contact mapping grid
        Dim contactMappingTable As DataTable
        ' Unlike the account table, this table is created anew on each call and is held only
        ' through the grid's DataSource, so the contact rows return to their defaults every time
        ' the method runs.
        contactMappingTable = New DataTable("ContactMapping")
        With contactMappingTable

            'Create contact column collection
            .Columns.Add("ContactField")
            .Columns.Add("MappingField")

            'Add the rows
            .Rows.Add(New Object() {"Account", "CompanyName"})
            .Rows.Add(New Object() {"First Name", "FirstName"})
            .Rows.Add(New Object() {"Last Name", "LastName"})
            .Rows.Add(New Object() {"Title", "JobTitle"})
            .Rows.Add(New Object() {"Phone", "BusinessTelephoneNumber"})
            .Rows.Add(New Object() {"Phone Ext", ""})
            .Rows.Add(New Object() {"Mobile", "MobileTelephoneNumber"})
            .Rows.Add(New Object() {"Fax", "BusinessFaxNumber"})
            .Rows.Add(New Object() {"Email", "Email1Address"})
            .Rows.Add(New Object() {"Address1", "BusinessAddressStreet"})
            .Rows.Add(New Object() {"Address2", ""})
            .Rows.Add(New Object() {"City", "BusinessAddressCity"})
            .Rows.Add(New Object() {"State", "BusinessAddressState"})
            .Rows.Add(New Object() {"Postal Code", "BusinessAddressPostalCode"})
            .Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType1), ""})
            .Rows.Add(New Object() {UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType2), ""})

            ' Contact detail fields come from the global cache. No field info object is kept for
            ' these rows because this table has no SourceObj column.
            Dim contactFieldList As WellaBex.BusinessLayer.ContactDetailFieldList = WellaBex.BusinessLayer.GlobalCache.Instance.GetContactDetailFieldList()

            For Each field_info As WellaBex.BusinessLayer.ContactDetailFieldInfo In contactFieldList
                .Rows.Add(New Object() {field_info.Name, ""})
            Next

        End With

        'Define mapping field column for contact table
        mappingFieldColumn = Me.gridContactMapping.CurrentTable.Columns("MappingField")

        'Add the fields to the names column drop-down
        mappingFieldColumn.Caption = "Outlook Contact Field"
        mappingFieldColumn.EditValueList = fieldList
        gridContactMapping.DataSource = contactMappingTable

        Me.gridActivityMapping.RetrieveStructure()
        Me.gridActivityMapping.RootTable.Columns.Item(0).EditType = Janus.Windows.GridEX.EditType.NoEdit

        Dim opporunityMappingTable As DataTable
        opporunityMappingTable = New DataTable("OpportunityMapping")

        With opporunityMappingTable
            'Create opportunity column collection
            .Columns.Add("ContactField")
            .Columns.Add("MappingField")

            'Add the rows
            .Rows.Add(New Object() {"Account", "AccountName"})
            ' Defaults here such as PartnerFirstName or SaleStageName are not entries of
            ' fieldList, and no value list is assigned to this grid in this method.
            .Rows.Add(New Object() {"First Name", "PartnerFirstName"})
            .Rows.Add(New Object() {"Last Name", "PartnerLastName"})
            .Rows.Add(New Object() {"Product", "ProductName"})
            .Rows.Add(New Object() {"Amount", "Amount"})
            .Rows.Add(New Object() {"Entered Date", "EnteredDate"})
            .Rows.Add(New Object() {"Close Date", "CloseDate"})
            .Rows.Add(New Object() {"Title", "Title"})
            .Rows.Add(New Object() {"Description", "Description"})
            .Rows.Add(New Object() {"Sales Stage", "SaleStageName"})

            ' Each cached opportunity detail field adds a row with an empty mapping after the
            ' fixed rows.
            For Each fieldInfo As WellaBex.BusinessLayer.OpportunityDetailFieldInfo In GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)
                .Rows.Add(New Object() {fieldInfo.Name, ""})
            Next

        End With

        Me.gridOpportunityMapping.DataSource = opporunityMappingTable

        ' RetrieveStructure regenerates the grid's columns from the bound table. After that,
        ' column 0, the target field label, is set to NoEdit so that only the mapping column can
        ' be edited.
        Me.gridOpportunityMapping.RetrieveStructure()
        Me.gridOpportunityMapping.RootTable.Columns.Item(0).EditType = Janus.Windows.GridEX.EditType.NoEdit

        Return result

    End Function

End Class
