' Builds and fills the contacts extension table. The field list holds the contact's multiple types
' and products as two leading fields, followed by each contact detail field from GlobalCache, in
' matching sourceFields and allFields lists. DoCoreWork collects, per contact, detail values plus
' type and product links into allData. It then writes one extension row per contact and sets the
' latest activity and document dates with a single SQL update. GetCurrentState reports progress
' from allData and allDataIndex while DoCoreWork advances them. DoCreateExtensionTable creates the
' table with joined contact, owner, lead-source and country columns, then fills the SyncToOutlook
' flag from locally tracked contacts.
Imports System.Linq.Expressions
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

Partial Public Class ContactsSnapshotHelper
    Inherits SnapshotHelperBase(Of ContactsSnapshotHelper)

    Public Shared ReadOnly Property PROPID_MULTITYPE_TYPES() As Guid
        Get
            Return SystemFields.PROPID_CONTACT_MULTITYPE_TYPES
        End Get
    End Property

    Public Shared ReadOnly Property PROPID_MULTITYPE_PRODUCTS() As Guid
        Get
            Return SystemFields.PROPID_CONTACT_MULTITYPE_PRODUCTS
        End Get
    End Property

    ''' <summary>
    ''' With includeMultiTypes the two multi-type fields come first; without it the list holds only
    ''' the detail fields.
    ''' </summary>
    Public Shared Function GetCustomFields(ByVal includeMultiTypes As Boolean) As DAL.DatabaseFieldInfo()
        If includeMultiTypes Then
            Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
        Else
            Return GetCustomFieldsBase(AddressOf PrepareFieldsLogicNoMultiTypes)
        End If
    End Function

    ''' <summary>
    ''' The base class always gets the variant that includes the two multi-type fields.
    ''' </summary>
    Protected Overrides Function PrepareFieldDelegate() As System.Action(Of System.Collections.Generic.List(Of IFieldInfo), System.Collections.Generic.List(Of WellaBex.DAL.DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function

    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DAL.DatabaseFieldInfo))
        PrepareFieldsLogic(sourceFields, allFields, True)
    End Sub

    ''' <summary>
    ''' Both lists are cleared and filled in step, so sourceFields(i) always describes the same
    ''' field as allFields(i); DoCoreWork relies on this by indexing one list with the other's
    ''' position. With multi-types, types sit at index 0, products at 1 and details from 2.
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DAL.DatabaseFieldInfo), ByVal addMultiTypes As Boolean)
        sourceFields.Clear()
        allFields.Clear()

        If addMultiTypes Then
            allFields.Add(New DAL.DatabaseFieldInfo() With {.Id = PROPID_MULTITYPE_TYPES, .Name = GetFieldName(PROPID_MULTITYPE_TYPES), .FieldType = DAL.DatabaseFieldTypes.GreaterThanEqual255, .Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactsMultiType)})
            allFields.Add(New DAL.DatabaseFieldInfo() With {.Id = PROPID_MULTITYPE_PRODUCTS, .Name = GetFieldName(PROPID_MULTITYPE_PRODUCTS), .FieldType = DAL.DatabaseFieldTypes.GreaterThanEqual255, .Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactsMultiProduct)})

            ' Virtual entries keep sourceFields aligned with the two database fields added above.
            sourceFields.Add(New FieldInfoVirtual(PROPID_MULTITYPE_TYPES))
            sourceFields.Add(New FieldInfoVirtual(PROPID_MULTITYPE_PRODUCTS))
        End If

        Dim fi As ContactDetailFieldInfo
        ' Detail fields keep the order of the cached field list, which fixes their column
        ' positions.
        For Each fi In DirectCast(GlobalCache.Instance.GetContactDetailFieldList(), ICollection(Of ContactDetailFieldInfo))
            Dim nextdbfi As DAL.DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fi.Id, fi.Name, fi.DataType, fi.DataFormat, fi.DropDownValueList)
            sourceFields.Add(fi)
            allFields.Add(nextdbfi)
        Next

    End Sub

    Private Shared Sub PrepareFieldsLogicNoMultiTypes(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DAL.DatabaseFieldInfo))
        PrepareFieldsLogic(sourceFields, allFields, False)
    End Sub

    Protected Overrides ReadOnly Property TableName() As String
        Get
            ' TableName, Ext and PkFieldName combine into the extension table's name and key; for
            ' example the key column is Ext & "_" & "ContactID", which gives "Ext_ContactID".
            Return "Contacts"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext() As String
        Get
            Return "Ext"
        End Get
    End Property

    Protected Overrides ReadOnly Property PkFieldName() As String
        Get
            Return "ContactID"
        End Get
    End Property

    ''' <summary>
    ''' Contact id to (field id to value); rebuilt on every DoCoreWork run, and its size is the
    ''' total used for progress.
    ''' </summary>
    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, CommonData.FieldValue))
    ''' <summary>
    ''' Number of allData records already written, including skipped ones.
    ''' </summary>
    Private allDataIndex As Integer

    ''' <summary>
    ''' Returns -1 as the percentage while no data has been gathered, meaning progress is unknown.
    ''' </summary>
    Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return "Checking Contacts cache"
        End If

        ' "/" is floating division and CInt rounds: 1 of 3 records gives 33.33, so 33; Min keeps
        ' the value at or below 100.
        percentCompleted = CInt(Math.Min(((allDataIndex * 100) / allData.Count), 100))
        Return String.Format(String.Format( _
            "Refreshing Contacts cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count))
    End Function


    ''' <summary>
    ''' Writes the extension row of each contact (all contacts when objectIds is Nothing): the names
    ''' and ids of its types and products (the first two fields), its detail values (read from
    ''' ContactDetailData unless custom fields are native, when they are left as they are), and the
    ''' dates of its latest activity and document.
    ''' </summary>
    Protected Overrides Sub DoCoreWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)
        ' Reset so rows and progress from an earlier run do not leak into this one.
        allData.Clear()
        allDataIndex = 0
        Dim parentIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
        ' When custom fields are native, detail values are not read from ContactDetailData at all.
        Dim nativeFields As Boolean = ConnectionManager.CustomFieldsNative

        If Not nativeFields Then
            Dim fieldList As ContactDetailFieldList = GlobalCache.Instance.GetContactDetailFieldList()
            Using dr As New SafeExclusiveDataReader(TContactDetailData.SelectAllValues(parentIds))
                While dr.Read
                    Dim data As ContactDetailData = ContactDetailData.GetContactDetailData(dr, fieldList)
                    ' Rows for contacts outside parentIds are ignored even if the reader returns
                    ' them.
                    If parentIds Is Nothing OrElse parentIds.Contains(data.ContactId) Then
                        GetContactRow(data.ContactId)(data.FieldId) = data.Value
                    End If
                End While
            End Using
        End If

        ' Type and product ids by contact, from the link tables.
        Dim types As Dictionary(Of Guid, List(Of Guid)) = ReadLinks(TContactTypes.SelectAllWithContacts(parentIds), parentIds)
        Dim products As Dictionary(Of Guid, List(Of Guid)) = ReadLinks(TContactProducts.SelectAllWithContacts(parentIds), parentIds)
        ' Contacts that have only type or product links still get a row, so those two fields are
        ' written.
        For Each contactId In types.Keys.Concat(products.Keys)
            GetContactRow(contactId)
        Next
        ' Requested contacts without any value still get their row rewritten, with every field empty.
        If objectIds IsNot Nothing Then
            For Each contactId In objectIds
                GetContactRow(contactId)
            Next
        End If

        ' One row buffer reused for every contact; each branch below sets both DataValue and
        ' LegacyValue, so values never carry from one contact to the next.
        Dim oneDbRow(allFields.Count - 1) As DatabaseFieldAndValue
        For i As Integer = 0 To allFields.Count - 1
            oneDbRow(i) = New DatabaseFieldAndValue() With {.FieldInfo = allFields(i)}
        Next

        Using dbInstance.CreateIgnoreErrorScope(Nothing)
            ' A full rebuild first adds an empty row for every contact.
            If objectIds Is Nothing Then
                ' Nothing as the key writes the empty row buffer for every contact before the
                ' individual rows.
                dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, oneDbRow, False, False)
            End If

            For Each oneRecord In allData
                ' Counted before the empty-id skip, so progress still reaches the full total.
                allDataIndex += 1
                If oneRecord.Key = Guid.Empty Then Continue For
                For i As Integer = 0 To allFields.Count - 1
                    Dim dbResult = oneDbRow(i)
                    Dim fieldId As Guid = sourceFields(i).FieldId
                    Dim fieldType As String = sourceFields(i).FieldType
                    ' The two multi-type fields come from the link lists, never from detail data.
                    If fieldId = PROPID_MULTITYPE_TYPES OrElse fieldId = PROPID_MULTITYPE_PRODUCTS Then
                        Dim typeList As ITypeList = Nothing
                        Dim ids As List(Of Guid) = Nothing
                        If fieldId = PROPID_MULTITYPE_TYPES AndAlso types.TryGetValue(oneRecord.Key, ids) Then
                            typeList = New ContactContactTypes(ids.Select(Function(id) ContactContactType.NewContactContactType(id, True)))
                        ElseIf fieldId = PROPID_MULTITYPE_PRODUCTS AndAlso products.TryGetValue(oneRecord.Key, ids) Then
                            typeList = New ContactContactProducts(ids.Select(Function(id) ContactContactProduct.NewContactContactProduct(id, True)))
                        End If
                        ' A contact with no links of this kind gets both values cleared.
                        If typeList Is Nothing Then
                            dbResult.DataValue = Nothing
                            dbResult.LegacyValue = Nothing
                        Else
                            Dim field As New TypeListExtendedField(fieldId, allFields(i).Name, typeList, True)
                            dbResult.DataValue = field.UntypedValue
                            dbResult.LegacyValue = field.FormattedValue
                        End If
                    ElseIf oneRecord.Value.ContainsKey(fieldId) Then
                        Dim val As FieldValue = oneRecord.Value(fieldId)
                        ' Hierarchical values keep the raw id list as DataValue and a text as LegacyValue.
                        If fieldType = "HierarchicalMultiSelect" Then
                            dbResult.LegacyValue = UserFieldsHelper.GetHierarchicalText(fieldId, val.Data, Nothing)
                            dbResult.DataValue = val.Data
                        ElseIf ConnectionManager.CustomFieldsExplicit Then
                            dbResult.DataValue = UserFieldsHelper.GetObjValue(fieldType, val, fieldId)
                            If dbResult.DataValue Is Nothing Then
                                dbResult.LegacyValue = ""
                            Else
                                dbResult.LegacyValue = UserFieldsHelper.GetDbValue(fieldType, dbResult.DataValue.ToString())
                            End If
                        Else
                            dbResult.LegacyValue = val.Data
                            dbResult.DataValue = UserFieldsHelper.GetObjValue(fieldType, val.Data, fieldId)
                        End If
                    Else
                        dbResult.LegacyValue = Nothing
                        dbResult.DataValue = Nothing
                    End If
                    oneDbRow(i) = dbResult
                Next
                ' Native detail values are not read here, so empty fields are skipped rather than cleared.
                dbInstance.UpdateExtensionTable(oneRecord.Key, TableName, Ext, PkFieldName, oneDbRow, nativeFields OrElse objectIds Is Nothing, newObjectIds)
            Next

            ' Dates are filled after all rows are written, so the update finds every row.
            Dim tableInfo As New ExtensionTableInfo With {.TableName = dbInstance.GetExtensionTableName(TableName, Ext), .ExtKeyName = Ext & "_" & PkFieldName}
            ' Only the contacts in parentIds are touched; Nothing updates all of them.
            FillLastActivityDate(tableInfo, LastActivityField.Name, LastDocumentField.Name, parentIds)
        End Using
    End Sub

    ''' <summary>
    ''' The values of a contact in allData, added empty on first use.
    ''' </summary>
    Private Function GetContactRow(ByVal contactId As Guid) As Dictionary(Of Guid, FieldValue)
        Dim row As Dictionary(Of Guid, FieldValue) = Nothing
        If Not allData.TryGetValue(contactId, row) Then
            row = New Dictionary(Of Guid, FieldValue)
            allData.Add(contactId, row)
        End If
        Return row
    End Function

    ''' <summary>
    ''' Reads link rows (column 0 the type or product id, column 1 the contact id) into lists by
    ''' contact, keeping only the given contacts (all when parentIds is Nothing).
    ''' </summary>
    Private Shared Function ReadLinks(ByVal reader As ExclusiveDataReader, ByVal parentIds As HashSet(Of Guid)) As Dictionary(Of Guid, List(Of Guid))
        Dim result As New Dictionary(Of Guid, List(Of Guid))
        Using dr As New SafeExclusiveDataReader(reader)
            While dr.Read
                Dim contactId As Guid = dr.GetGuid(1)
                If parentIds IsNot Nothing AndAlso Not parentIds.Contains(contactId) Then Continue While
                Dim ids As List(Of Guid) = Nothing
                If Not result.TryGetValue(contactId, ids) Then
                    ids = New List(Of Guid)
                    result.Add(contactId, ids)
                End If
                ' Duplicate links are kept, in reader order.
                ids.Add(dr.GetGuid(0))
            End While
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Only detail field ids; the two multi-type ids are filtered out.
    ''' </summary>
    Protected Overrides Function ExtraFieldIds() As System.Collections.Generic.IEnumerable(Of System.Guid)
        Dim mvTypeID = PROPID_MULTITYPE_TYPES
        Dim mvProdID = PROPID_MULTITYPE_PRODUCTS

        ' The query is deferred, so sourceFields is read when the result is enumerated, not when
        ' this method returns.
        Return From f In sourceFields _
                  Where Not (f.FieldId = mvTypeID OrElse f.FieldId = mvProdID) _
                  Select f.FieldId
    End Function

    ''' <summary>
    ''' Sets the flag to 1 for the given ids; when AppendWhereIDs leaves the condition empty,
    ''' nothing is updated.
    ''' </summary>
    Private Shared Sub FillSyncToOutlook(ByVal tableInfo As ExtensionTableInfo, ByVal fieldName As String, ByVal setToTrue As IEnumerable(Of Guid))
        Using helper = DatabaseHelper.Instance.CreateCommand(True)
            Dim where = ""
            DatabaseHelper.AppendWhereIDs(where, tableInfo.ExtKeyName, setToTrue)
            If where.Length > 0 Then
                helper.ExecuteNonQuery(String.Format("Update {0} Set {1} = 1 Where " + where, tableInfo.TableName, fieldName))
            End If
        End Using
    End Sub

    ''' <summary>
    ''' LastActivity is the latest Activities.StartDate. LastDocument is the greatest of the latest
    ''' opportunity EnteredDate, QuoteDate and OrderDate, with missing ones ignored, and stays null
    ''' when all three are missing. For example, o=5, q=9, s=null fails the first case because 5
    ''' &lt; 9, then picks q=9. {0} is the table, {1} its key, {2} and {3} the two date columns.
    ''' </summary>
    Private Shared Sub FillLastActivityDate(ByVal tableInfo As ExtensionTableInfo, ByVal fieldActivity As String, ByVal fieldDocument As String, ByVal ids As IEnumerable(Of Guid))
        Using helper = DatabaseHelper.Instance.CreateCommand(True)

            Dim sql As String = "Update {0} Set {0}.{2}=x.LastActivity, {0}.{3}=x.LastDocument " & _
                "From {0} inner join (select c.ContactID, (a.d) as LastActivity," & _
                "case  when not o.d is null and o.d>=coalesce(q.d, o.d) and o.d>=coalesce(s.d,o.d) then o.d  when not q.d is null and q.d>=coalesce(s.d, q.d) and q.d>=coalesce(s.d,q.d) then q.d  when not s.d is null and s.d>=coalesce(o.d, s.d) and s.d>=coalesce(q.d,s.d) then s.d  end as LastDocument " & _
                " from contacts as c " & _
                " left join (select ContactID, Max(StartDate) as d from  Activities  group by ContactID) a  on c.contactid=a.contactid  left join (select ContactID, Max(EnteredDate) as d from  Opportunities  group by ContactID) o  on c.contactid=o.contactid  left join (select ContactID, Max(QuoteDate) as d from  Quotations  group by ContactID) q  on c.contactid=q.contactid left join (select ContactID, Max(OrderDate) as d from  Orders  group by ContactID) s  on c.contactid=s.contactid " & _
                " ) as x on {0}.{1}=x.ContactID "

            Dim where = ""
            ' An empty condition updates every contact; too many ids raise an exception instead of
            ' running the update.
            If DatabaseHelper.AppendWhereIDs(where, "x.ContactID", ids) = AppendIdsResult.TooManyIds Then Throw New InvalidOperationException("Too many ids") 'Its impossible theoretically
            If Not String.IsNullOrEmpty(where) Then
                sql = sql + " Where " + where
            End If

            ' Invariant culture keeps the generated SQL independent of the user's locale.
            helper.ExecuteNonQuery(String.Format(Globalization.CultureInfo.InvariantCulture _
                                                 , sql, tableInfo.TableName, tableInfo.ExtKeyName, fieldActivity, fieldDocument))
        End Using
    End Sub

    ''' <summary>
    ''' In non-native mode, every flag is reset to 0 first. Then each locally tracked contact marked
    ''' OutlookSync gets its flag set to 1. In native mode, each tracked row is deleted from the
    ''' local manager once it has been read.
    ''' </summary>
    Private Shared Sub FillSyncToOutlook(ByVal tableInfo As ExtensionTableInfo, ByVal fieldName As String)
        Dim customFields = ConnectionManager.CustomFieldsNative

        If Not customFields Then
            Using helper = DatabaseHelper.Instance.CreateCommand(True)
                helper.ExecuteNonQuery(String.Format("Update {0} Set {1} = 0 Where {1}<>0 or {1} is null", tableInfo.TableName, fieldName))
            End Using
        End If

        Dim ids As New HashSet(Of Guid)

        Dim manager = LocalDb.LocalDatabaseHelper.GetTrackObjectManager(Of ClarityObjectCsla(Of Contact))(LocalDb.LocalDatabase.Current)
        Dim rows = manager.ReadItems
        For Each row In rows
            If row.OutlookSync Then
                ids.Add(row.Id)

                ' A batch is sent once it reaches 991 ids, then emptied; the remainder is sent
                ' after the loop.
                If ids.Count > 990 Then
                    FillSyncToOutlook(tableInfo, fieldName, ids)
                    ids.Clear()
                End If
            End If

            If customFields Then
                manager.Delete(row.Id)
            End If
        Next

        If ids.Count > 0 Then
            FillSyncToOutlook(tableInfo, fieldName, ids)
        End If
    End Sub

    Public Overrides ReadOnly Property ExtraExtFields() As WellaBex.DAL.DatabaseFieldInfo()
        Get
            ' These three extra columns are added to the extension table alongside the custom
            ' fields.
            Return New DAL.DatabaseFieldInfo() {FillSyncWithOutlookField, LastActivityField, LastDocumentField}
        End Get
    End Property

    Private ReadOnly Property LastActivityField() As WellaBex.DAL.DatabaseFieldInfo
        Get
            Return New DAL.DatabaseFieldInfo() With {.Name = "LastActivity", .FieldType = DAL.DatabaseFieldTypes.DateTime}
        End Get
    End Property

    Private ReadOnly Property LastDocumentField() As WellaBex.DAL.DatabaseFieldInfo
        Get
            Return New DAL.DatabaseFieldInfo() With {.Name = "LastDocument", .FieldType = DAL.DatabaseFieldTypes.DateTime}
        End Get
    End Property

    Private ReadOnly Property FillSyncWithOutlookField() As WellaBex.DAL.DatabaseFieldInfo
        Get
            Return New DAL.DatabaseFieldInfo() With {.Name = "SyncToOutlook", .FieldType = DAL.DatabaseFieldTypes.Bit}
        End Get
    End Property

    Public Overrides Sub DoCreateExtensionTable(ByVal createPars As CreateTableParameters)
        ' Restricts the table's view to the current user's access to contact objects, joined on
        ' ContactID.
        Dim rvp As New RestrictViewParameters
        With rvp
            .UserID = ConnectionManager.UserId
            .ObjectTypeID = ObjectTypeID.ContactID
            .JoinFieldName = "ContactID"
        End With

        ' CountryNameResolved uses the contact's own country name, or else a name looked up by
        ' country code; Min(Name) keeps exactly one name per code, so the join cannot duplicate
        ' contacts. LeadSourceName prefers the named lead source over the lead's name.
        Dim tableInfo As ExtensionTableInfo = CreateExtensionTable(createPars, "MVContacts.FullName,MVContacts.ListName, " & _
                                                "MVContacts.AccountName,MVContacts.AccountNumber," & _
                                                "MVOwners.Name OwnerName, " & _
                                                "MVOwners.UserID As MVOwnerID, " & _
                                                "ISNULL(LeadSources.Name, LeadSourceNames.LeadSourceName) LeadSourceName, " & _
                                                " CASE WHEN dbo.Contacts.CountryName IS NULL OR dbo.Contacts.CountryName='' " & _
                                                "THEN CountryNames.Name ELSE dbo.Contacts.CountryName END AS CountryNameResolved", _
                                            "INNER JOIN MVContacts ON Contacts.ContactId = MVContacts.ContactId " & _
                                            "LEFT JOIN MVUsers as MVOwners On MVContacts.OwnerID=MVOwners.UserID " & _
                                            "LEFT JOIN LeadSourceNames On Contacts.LeadID=LeadSourceNames.LeadID " & _
                                            "LEFT JOIN (Select Code,Min(Name) as Name From dbo.CountriesView Group By Code) CountryNames On Contacts.Country=CountryNames.code " & _
                                            "left join dbo.NamedObjects LeadSources On Contacts.LeadSourceID=LeadSources.Id", "", rvp)

        'we started sync to outlook field here
        FillSyncToOutlook(tableInfo, FillSyncWithOutlookField.Name)

    End Sub
End Class
