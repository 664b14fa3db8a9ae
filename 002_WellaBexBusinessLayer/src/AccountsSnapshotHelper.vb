Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL

''' <summary>
''' Snapshot helper for the Accounts table, keyed by AccountID, with the extension table using
''' the "Ext" suffix.
''' </summary>
Public Class AccountsSnapshotHelper
    Inherits SnapshotHelperBase(Of AccountsSnapshotHelper)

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

    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))

    Private allDataIndex As Integer

    ''' <summary>
    ''' Before any data is loaded, percentCompleted is -1, meaning there is no measurable
    ''' progress. Otherwise it is capped at 100. For example, 250 of 1000 records gives 25.
    ''' </summary>
    Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return "Checking Accounts cache"
        Else
            percentCompleted = CInt(Math.Min(CDbl(allDataIndex * 100) / allData.Count, 100))
            Return String.Format(String.Format("Refreshing Accounts cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count))
        End If
    End Function

#End Region

#Region " Field preparation "

    Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function

    ''' <summary>
    ''' With includeMultiTypes False, the account types and products multivalue fields are left
    ''' out and only the detail fields are returned.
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
    ''' Both lists are cleared and then filled in step, so sourceFields(i) always matches
    ''' allFields(i). Adding to only one of them breaks that pairing.
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo), ByVal useMultiTyps As Boolean)
        sourceFields.Clear()
        allFields.Clear()

        If useMultiTyps Then
            ' The two multivalue fields come first, and their captions use the user-defined
            ' names for account types and products.
            allFields.Add(New DatabaseFieldInfo() With {.Id = PROPID_MULTITYPE_TYPES, .Name = GetFieldName(PROPID_MULTITYPE_TYPES), _
                                                        .FieldType = DatabaseFieldTypes.Multivalue, .Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountTypes)})
            allFields.Add(New DatabaseFieldInfo() With {.Id = PROPID_MULTITYPE_PRODUCTS, .Name = GetFieldName(PROPID_MULTITYPE_PRODUCTS), _
                                                        .FieldType = DatabaseFieldTypes.Multivalue, .Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountProducts)})

            ' Virtual entries keep sourceFields aligned with the two multivalue entries added
            ' to allFields.
            sourceFields.Add(New FieldInfoVirtual(PROPID_MULTITYPE_TYPES))
            sourceFields.Add(New FieldInfoVirtual(PROPID_MULTITYPE_PRODUCTS))

        End If

        ' get custom fields for this object
        For Each fld As AccountDetailFieldInfo In GlobalCache.Instance.GetAccountDetailFieldList
            Dim fieldInfo As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fld.Id, fld.Name, CType(fld.DataType, DatabaseFieldTypes), fld.DataFormat, fld.DropDownValueList)
            sourceFields.Add(fld)
            allFields.Add(fieldInfo)
        Next
    End Sub

    Private Shared Sub PrepareFieldsLogic1(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
        sourceFields.Clear()
        allFields.Clear()

        ' get custom fields for this object
        For Each fld As AccountDetailFieldInfo In GlobalCache.Instance.GetAccountDetailFieldList
            Dim fieldInfo As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fld.Id, fld.Name, CType(fld.DataType, DatabaseFieldTypes), fld.DataFormat, fld.DropDownValueList)
            sourceFields.Add(fld)
            allFields.Add(fieldInfo)
        Next
    End Sub


#End Region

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
    ''' The view is restricted to what the current user may see of account objects. The LEFT
    ''' JOINs keep accounts that have no LC row, lead source or owner. LeadSourceName falls back
    ''' from the named lead source to LeadSourceNames.
    ''' </summary>
    Public Overrides Sub DoCreateExtensionTable(ByVal pars As CreateTableParameters)
        Dim restrictView As New RestrictViewParameters()
        restrictView.UserId = ConnectionManager.UserId
        restrictView.ObjectTypeId = ObjectTypeId.AccountId
        Me.CreateExtensionTable(pars, "Accounts_LC.*, ISNULL(LeadSources.Name, LeadSourceNames.LeadSourceName) AS LeadSourceName, MVOwners.Name As OwnerName", _
                                "LEFT JOIN Accounts_LC ON Accounts.AccountID = Accounts_LC.LC_AccountID " + _
                                "LEFT JOIN LeadSourceNames ON Accounts.LeadID = LeadSourceNames.LeadID " + _
                                "LEFT JOIN NamedObjects As LeadSources ON Accounts.LeadSourceID=LeadSources.Id " + _
                                "LEFT JOIN MVUsers As MVOwners On Accounts.OwnerId=MVOwners.UserID", "", restrictView)
    End Sub


    ''' <summary>
    ''' Multivalue detail fields are excluded, so only single-value detail field ids are
    ''' returned here.
    ''' </summary>
    Protected Overrides Function ExtraFieldIds() As IEnumerable(Of Guid)
        Dim productList As AccountProductList = GlobalCache.Instance.GetAccountProductList
        Dim typeList As AccountTypeList = GlobalCache.Instance.GetAccountTypeList
        Return From f As FieldBase In GlobalCache.Instance.GetAccountDetailFieldList _
                    Where f.DataType <> DatabaseFieldTypes.Multivalue _
                    Select f.Id
    End Function


End Class
