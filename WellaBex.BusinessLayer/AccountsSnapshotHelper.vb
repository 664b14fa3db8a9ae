' Rewrites rows of the Accounts extension table from account detail values and the account type
' and product link tables. DoCoreWork first collects values per account into allData: detail data
' when custom fields are not native, then the type and product ids from the links. It then writes
' one row per account through UpdateExtensionTable, filling one value per field. The field layout
' comes from PrepareFieldsLogic, which keeps sourceFields and allFields aligned by index, and
' DoCoreWork reads both lists with the same index. GetCurrentState reports progress from
' allDataIndex while the rows are written.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL

Public Class AccountsSnapshotHelper
    Inherits SnapshotHelperBase(Of AccountsSnapshotHelper)

    ''' <summary>
    ''' Field ids of the two virtual fields that DoCoreWork fills from the link tables instead of
    ''' from detail data.
    ''' </summary>
    Public Shared ReadOnly Property PROPID_MULTITYPE_TYPES() As Guid
        Get
            Return SystemFields.PROPID_ACCOUNT_MULTITYPE_TYPES
        End Get
    End Property

    Public Shared ReadOnly Property PROPID_MULTITYPE_PRODUCTS() As Guid
        Get
            Return SystemFields.PROPID_ACCOUNT_MULTITYPE_PRODUCTS
        End Get
    End Property

#Region " Accounts cache "

    ''' <summary>
    ''' Keyed by account id, then by field id; it is cleared at the start of every DoCoreWork.
    ''' </summary>
    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))

    ''' <summary>
    ''' Counts allData entries written so far, including entries skipped for an empty key.
    ''' </summary>
    Private allDataIndex As Integer

    ''' <summary>
    ''' Gives -1 percent while allData is still empty, before the rows are gathered. Example: 250 of
    ''' 1000 entries gives 25; Math.Min caps the value at 100.
    ''' </summary>
    Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return "Checking Accounts cache"
        Else
            percentCompleted = CInt(Math.Min(allDataIndex * 100 / allData.Count, 100))
            Return String.Format(String.Format("Refreshing Accounts cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count))
        End If
    End Function

    ''' <summary>
    ''' Writes the extension row of each account (all accounts when objectIds is Nothing): the names
    ''' and ids of its types and products (the first two fields) and its detail values (read from
    ''' AccountDetailData unless custom fields are native, when they are left as they are).
    ''' </summary>
    Protected Overrides Sub DoCoreWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)
        allData.Clear()
        allDataIndex = 0
        ' A Nothing parentIds is treated as "every account" by the filters below.
        Dim parentIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
        Dim nativeFields As Boolean = ConnectionManager.CustomFieldsNative

        If Not nativeFields Then
            Dim fieldList As AccountDetailFieldList = GlobalCache.Instance.GetAccountDetailFieldList()
            Using dr As New SafeExclusiveDataReader(TAccountDetailData.SelectAllValues(parentIds))
                While dr.Read
                    Dim data As AccountDetailData = AccountDetailData.GetAccountDetailData(dr, fieldList)
                    ' Rows outside parentIds are dropped here as well; when the same account and
                    ' field appear twice, the later value overwrites the earlier one.
                    If parentIds Is Nothing OrElse parentIds.Contains(data.AccountId) Then
                        GetAccountRow(data.AccountId)(data.FieldId) = data.Value
                    End If
                End While
            End Using
        End If

        ' Type and product ids by account, from the link tables.
        Dim types As Dictionary(Of Guid, List(Of Guid)) = ReadLinks(TAccountTypes.SelectAllWithAccounts(parentIds), parentIds)
        Dim products As Dictionary(Of Guid, List(Of Guid)) = ReadLinks(TAccountProducts.SelectAllWithAccounts(parentIds), parentIds)
        ' Accounts that have links but no detail values still get a row. Keys appearing in both
        ' lists are harmless because GetAccountRow adds a row only once.
        For Each accountId In types.Keys.Concat(products.Keys)
            GetAccountRow(accountId)
        Next
        ' Requested accounts without any value still get their row rewritten, with every field empty.
        If objectIds IsNot Nothing Then
            For Each accountId In objectIds
                GetAccountRow(accountId)
            Next
        End If

        ' The cached product list resolves product ids to product objects for the products field.
        Dim productList As AccountProductList = GlobalCache.Instance.GetAccountProductList()
        ' One array of field and value slots, one per allFields entry, is reused and overwritten
        ' for every account.
        Dim oneDbRow(allFields.Count - 1) As DatabaseFieldAndValue
        For i As Integer = 0 To allFields.Count - 1
            oneDbRow(i) = New DatabaseFieldAndValue() With {.FieldInfo = allFields(i)}
        Next

        ' All writes, including the initial full-rebuild write, run inside this scope, which is
        ' disposed when the loop ends or throws.
        Using dbInstance.CreateIgnoreErrorScope(Nothing)
            ' A full rebuild first adds an empty row for every account.
            If objectIds Is Nothing Then
                dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, oneDbRow, False, False)
            End If

            For Each oneRecord In allData
                ' Counted before the empty-key check, so skipped entries still advance the
                ' progress figure.
                allDataIndex += 1
                ' An account id of Guid.Empty, which can come from objectIds, is never written.
                If oneRecord.Key = Guid.Empty Then Continue For
                For i As Integer = 0 To allFields.Count - 1
                    Dim dbResult = oneDbRow(i)
                    Dim fieldId As Guid = sourceFields(i).FieldId
                    Dim fieldType As String = sourceFields(i).FieldType
                    ' The two virtual fields are built from the link lists whether or not custom
                    ' fields are native.
                    If fieldId = PROPID_MULTITYPE_TYPES OrElse fieldId = PROPID_MULTITYPE_PRODUCTS Then
                        Dim typeList As ITypeList = Nothing
                        Dim ids As List(Of Guid) = Nothing
                        ' Type ids become AccountAccountType items directly.
                        If fieldId = PROPID_MULTITYPE_TYPES AndAlso types.TryGetValue(oneRecord.Key, ids) Then
                            typeList = New AccountAccountTypes(ids.Select(Function(id) AccountAccountType.NewAccountAccountType(id)))
                        ElseIf fieldId = PROPID_MULTITYPE_PRODUCTS AndAlso products.TryGetValue(oneRecord.Key, ids) Then
                            ' Product ids missing from the cached list are dropped; if every id is
                            ' missing, the result is an empty list rather than Nothing, so it is
                            ' still written as a field.
                            typeList = New AccountAccountProducts(ids.Select(Function(id) productList(id)).Where(Function(p) p IsNot Nothing))
                        End If
                        ' An account with no links for this field gets both values cleared.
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
                            ' Otherwise the raw data is kept as LegacyValue and converted to
                            ' obtain DataValue.
                            dbResult.LegacyValue = val.Data
                            dbResult.DataValue = UserFieldsHelper.GetObjValue(fieldType, val.Data, fieldId)
                        End If
                    Else
                        dbResult.LegacyValue = Nothing
                        dbResult.DataValue = Nothing
                    End If
                    ' Storing back keeps the slot correct whether DatabaseFieldAndValue is a class
                    ' or a structure.
                    oneDbRow(i) = dbResult
                Next
                ' Native detail values are not read here, so empty fields are skipped rather than cleared.
                dbInstance.UpdateExtensionTable(oneRecord.Key, TableName, Ext, PkFieldName, oneDbRow, nativeFields OrElse objectIds Is Nothing, newObjectIds)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The values of an account in allData, added empty on first use.
    ''' </summary>
    Private Function GetAccountRow(ByVal accountId As Guid) As Dictionary(Of Guid, FieldValue)
        Dim row As Dictionary(Of Guid, FieldValue) = Nothing
        If Not allData.TryGetValue(accountId, row) Then
            row = New Dictionary(Of Guid, FieldValue)
            allData.Add(accountId, row)
        End If
        Return row
    End Function

    ''' <summary>
    ''' Reads link rows (column 0 the type or product id, column 1 the account id) into lists by
    ''' account, keeping only the given accounts (all when parentIds is Nothing).
    ''' </summary>
    Private Shared Function ReadLinks(ByVal reader As ExclusiveDataReader, ByVal parentIds As HashSet(Of Guid)) As Dictionary(Of Guid, List(Of Guid))
        Dim result As New Dictionary(Of Guid, List(Of Guid))
        Using dr As New SafeExclusiveDataReader(reader)
            While dr.Read
                Dim accountId As Guid = dr.GetGuid(1)
                If parentIds IsNot Nothing AndAlso Not parentIds.Contains(accountId) Then Continue While
                Dim ids As List(Of Guid) = Nothing
                If Not result.TryGetValue(accountId, ids) Then
                    ids = New List(Of Guid)
                    result.Add(accountId, ids)
                End If
                ' Ids keep the reader's order, and duplicate links give duplicate ids.
                ids.Add(dr.GetGuid(0))
            End While
        End Using
        Return result
    End Function

#End Region

#Region " Field preparation "

    ''' <summary>
    ''' The base class uses this delegate to fill sourceFields and allFields, including the two
    ''' multi-type fields.
    ''' </summary>
    Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function

    ''' <summary>
    ''' With includeMultiTypes False, the two leading virtual fields are left out and only detail
    ''' fields are returned.
    ''' </summary>
    Overloads Shared Function GetCustomFields(ByVal includeMultiTypes As Boolean) As DatabaseFieldInfo()
        If includeMultiTypes Then
            Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
        Else
            Return GetCustomFieldsBase(AddressOf PrepareFieldsLogicNoMultiTypes)
        End If
    End Function


    Private Shared Sub PrepareFieldsLogicNoMultiTypes(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
        PrepareFieldsLogic(sourceFields, allFields, False)
    End Sub

    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
        PrepareFieldsLogic(sourceFields, allFields, True)
    End Sub

    ''' <summary>
    ''' Both lists are cleared first, so repeated calls do not accumulate fields. When useMultiTypes
    ''' is True, the types field is at index 0 and the products field at index 1 in both lists;
    ''' after them, each detail field follows in cache order, one entry per list.
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo), ByVal useMultiTypes As Boolean)
        sourceFields.Clear()
        allFields.Clear()

        If useMultiTypes Then
            ' Captions come from the user-defined names for account types and products.
            allFields.Add(New DatabaseFieldInfo() With {.Id = PROPID_MULTITYPE_TYPES, .Name = GetFieldName(PROPID_MULTITYPE_TYPES), _
                                                        .FieldType = DatabaseFieldTypes.Multivalue, .Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountTypes)})
            allFields.Add(New DatabaseFieldInfo() With {.Id = PROPID_MULTITYPE_PRODUCTS, .Name = GetFieldName(PROPID_MULTITYPE_PRODUCTS), _
                                                        .FieldType = DatabaseFieldTypes.Multivalue, .Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountProducts)})

            sourceFields.Add(New FieldInfoVirtual(PROPID_MULTITYPE_TYPES))
            sourceFields.Add(New FieldInfoVirtual(PROPID_MULTITYPE_PRODUCTS))

        End If

        ' get custom fields for this object
        For Each fld As AccountDetailFieldInfo In GlobalCache.Instance.GetAccountDetailFieldList
            ' Each detail field contributes its own info to sourceFields and a database field,
            ' built from its type, format and drop-down values, to allFields.
            Dim fieldInfo As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fld.Id, fld.Name, fld.DataType, fld.DataFormat, fld.DropDownValueList)
            sourceFields.Add(fld)
            allFields.Add(fieldInfo)
        Next
    End Sub

    ''' <summary>
    ''' Builds the same layout as PrepareFieldsLogic with useMultiTypes False.
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic1(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
        sourceFields.Clear()
        allFields.Clear()

        ' get custom fields for this object
        For Each fld As AccountDetailFieldInfo In GlobalCache.Instance.GetAccountDetailFieldList
            Dim fieldInfo As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fld.Id, fld.Name, fld.DataType, fld.DataFormat, fld.DropDownValueList)
            sourceFields.Add(fld)
            allFields.Add(fieldInfo)
        Next
    End Sub


#End Region

    ''' <summary>
    ''' TableName, Ext and PkFieldName are passed to every UpdateExtensionTable call in DoCoreWork.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Accounts"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext() As String
        Get
            Return "Ext"
        End Get
    End Property

    Protected Overrides ReadOnly Property PkFieldName() As String
        Get
            Return "AccountID"
        End Get
    End Property

    ''' <summary>
    ''' The view joins Accounts with Accounts_LC, the owner's name and a lead source name.
    ''' LeadSources.Name is used when present; otherwise LeadSourceNames supplies the name. The view
    ''' is restricted for the current user on account objects through AccountID.
    ''' </summary>
    Public Overrides Sub DoCreateExtensionTable(ByVal pars As CreateTableParameters)
        Dim restrictView As New RestrictViewParameters()
        restrictView.UserId = ConnectionManager.UserId
        restrictView.ObjectTypeId = ObjectTypeId.AccountId
        restrictView.JoinFieldName = "AccountID"
        Me.CreateExtensionTable(pars, "Accounts_LC.*, ISNULL(LeadSources.Name, LeadSourceNames.LeadSourceName) AS LeadSourceName, MVOwners.Name As OwnerName", _
                                "LEFT JOIN Accounts_LC ON Accounts.AccountID = Accounts_LC.LC_AccountID " + _
                                "LEFT JOIN LeadSourceNames ON Accounts.LeadID = LeadSourceNames.LeadID " + _
                                "LEFT JOIN NamedObjects As LeadSources ON Accounts.LeadSourceID=LeadSources.Id " + _
                                "LEFT JOIN MVUsers As MVOwners On Accounts.OwnerId=MVOwners.UserID", "", restrictView)
    End Sub


    ''' <summary>
    ''' Returns the id of every detail field whose data type is not Multivalue, in cache order.
    ''' </summary>
    Protected Overrides Function ExtraFieldIds() As IEnumerable(Of Guid)
        Dim productList As AccountProductList = GlobalCache.Instance.GetAccountProductList
        Dim typeList As AccountTypeList = GlobalCache.Instance.GetAccountTypeList
        Return From f As AccountDetailFieldInfo In GlobalCache.Instance.GetAccountDetailFieldList _
                    Where f.DataType <> DatabaseFieldTypes.Multivalue _
                    Select f.Id
    End Function


End Class
