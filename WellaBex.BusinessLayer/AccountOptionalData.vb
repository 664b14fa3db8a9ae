' Holds one account's value for a custom option field, together with that field's name, type,
' format and drop-down choices. These come either from an AccountOptionField definition or from
' the same data row. AccountOptionDatas lists these values for one account: it is filled from a
' reader, and Merge adds an empty value for each field definition not yet present, keeping names
' in case-insensitive order. Saving runs through Update(account), which stamps the account id on
' each item, then inserts or updates its row and calls ObjectFeatures.Update after each write. A
' drop-down value that is not among the allowed choices is cleared to an empty string whenever
' Data or FormatedData is read.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports Csla
Imports Csla.Data

#Region " AccountOptionData object "
<Serializable()> _
Public Class AccountOptionData
    Inherits CslaBusinessBase(Of AccountOptionData)
    Implements ILegacyDetailData, IAccountRefObject, IObjectRef, ICustomFieldRef, IHasAuditInfo

#Region " Fields "
    Private _optionDataId As Guid = Guid.Empty
    Private _optionFieldId As Guid = Guid.Empty
    Private _accountId As Guid = Guid.Empty
    Private _data As String = String.Empty
    Private _fieldName As String = String.Empty
    Private _fieldType As String = String.Empty
    Private _fieldFormat As String = String.Empty
    Private _fieldDropDownValues As String = String.Empty
    Private _creationDate As Date
    Private _lastEditDate As Date

#End Region

#Region " IEditableBusinessObject implementation "
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _optionDataId
        End Get
    End Property
    ''' <summary>
    ''' Builds an empty value for a field definition. Because MarkOld leaves it clean, nothing is
    ''' written until Data changes; the first write is then an insert, because _optionDataId is
    ''' still Guid.Empty.
    ''' </summary>
    Public Sub New(ByVal o As AccountOptionField)
        _optionFieldId = o.AccountOptionFieldId
        _fieldName = o.Name
        _fieldType = o.DataType
        _fieldFormat = o.DataFormat
        _fieldDropDownValues = o.DropDownValues
        MarkAsChild()
        MarkOld(True)
    End Sub
    <DataObjectField(True, True)> _
    Public ReadOnly Property AccountOptionDataFieldId() As Guid
        Get
            Return _optionDataId
        End Get
    End Property
    Public ReadOnly Property FieldName() As String Implements ILegacyDetailData.FieldName
        Get
            Return _fieldName
        End Get
    End Property
    Public ReadOnly Property FieldType() As String Implements ILegacyDetailData.FieldType
        Get
            Return _fieldType
        End Get
    End Property
    Public ReadOnly Property FieldFormat() As String Implements ILegacyDetailData.FieldFormat
        Get
            Return _fieldFormat
        End Get
    End Property
    Public ReadOnly Property FieldDropDownValues() As List(Of String) Implements ILegacyDetailData.FieldDropDownValues
        Get
            Dim result As New List(Of String)
            result.Add("")
            ' The list always starts with an empty entry so a blank choice is valid. For example,
            ' the stored text "Red" CRLF "Blue" LF LF "Green" gives "", "Red", "Blue", "Green",
            ' with empty lines dropped.
            result.AddRange(_fieldDropDownValues.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
            Return result
        End Get
    End Property
    Public Property Data() As String Implements ILegacyDetailData.Data
        Get
            ' An unknown drop-down value is reset without PropertyHasChanged, so reading Data does
            ' not make the object dirty; the empty string always passes because the list begins
            ' with it.
            If _fieldType = "DropDown" AndAlso Not FieldDropDownValues.Contains(_data) Then
                _data = ""
            End If
            Return _data
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _data <> Value Then
                _data = Value
                PropertyHasChanged("Data")
            End If
        End Set
    End Property

    Public Property FormatedData() As String
        Get
            If _fieldType = "DropDown" AndAlso Not FieldDropDownValues.Contains(_data) Then
                _data = ""
            End If
            ' The view text depends on the field type, format and field id, all of which
            ' UserFieldsHelper.GetViewValue receives along with the raw data.
            Return UserFieldsHelper.GetViewValue(_fieldType, _fieldFormat, _data, _optionFieldId)

        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            ' The new value is compared with the formatted view text, but it is stored as raw
            ' data, and the change is reported under the name "FormatedData".
            If Not FormatedData.Equals(value) Then
                _data = value
                PropertyHasChanged("FormatedData")
            End If
        End Set
    End Property
    Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            Return _accountId
        End Get
    End Property

    Public ReadOnly Property AccountOptionFieldId() As Guid
        Get
            Return _optionFieldId
        End Get
    End Property

    Private ReadOnly Property ior_ParentId() As Guid Implements IObjectRef.ParentId
        Get
            Return AccountId
        End Get
    End Property

    Private ReadOnly Property icfr_FieldId() As Guid Implements ICustomFieldRef.FieldId
        Get
            Return AccountOptionFieldId
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        ' The base class gets the option field id as identity rather than the row id. The field id
        ' is already set on values built from a definition, even before they are saved.
        Return _optionFieldId
    End Function

#End Region

#Region " Business Rules "
#Region " Workflow "
    Private Sub AddCustomRules()
    End Sub
    Private Sub AddSharedCustomRules()
    End Sub
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub
    Private Sub AddSharedCommonRules()
        'these should be handled in custom fields
    End Sub
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#Region " Authorization Rules "
#End Region
#End Region

#Region " Factory Methods "
    Private Sub New()
    End Sub
    Friend Sub New(ByVal reader As SafeDataReader)
        MyBase.New()
        MarkAsChild()
        FetchObject(reader)
    End Sub


    Friend Shared Function GetAccountOptionData(ByVal reader As SafeDataReader) As AccountOptionData
        Return New AccountOptionData(reader)
    End Function

    Public Shared Function GetAccountOptionData(ByVal optionDataFieldId As Guid) As AccountOptionData
        Return DataPortal.Fetch(Of AccountOptionData)(New Criteria(optionDataFieldId))
    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TAccountOptionData.SelectOne(criteria.AccountOptionDataFieldId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        ' If these columns cannot be read, the exception is passed on to the caller and loading
        ' stops, so the object is not marked as existing and clean.
        Try
            _optionDataId = dr.GetGuid("AccountOptionDataId")
            _accountId = dr.GetGuid("AccountId")
            _data = dr.GetString("Data")
        Catch Ex As Exception
            Throw
        End Try
        _optionFieldId = dr.GetGuid("AccountOptionFieldId")
        _fieldName = dr.GetString("Name")
        _fieldType = dr.GetString("DataType")
        _fieldFormat = dr.GetString("DataFormat")
        _fieldDropDownValues = dr.GetString("DropDownValues")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    Public Sub ImportData(ByVal source As ILegacyDetailData) Implements ILegacyDetailData.ImportData
        Data = source.Data
    End Sub
    Protected Overrides Sub DataPortal_Update()
        If IsDirty Then
            Dim dt As New TAccountOptionData
            FillParameters(dt)
            ' A row is inserted when it has no id yet or the object is new, and the new id is
            ' copied back; otherwise the existing row is updated.
            If dt.AccountOptionDataId = Guid.Empty OrElse IsNew Then
                dt.Insert(Me)
                _optionDataId = dt.AccountOptionDataId
            Else
                dt.Update(Me)
            End If
            ' ObjectFeatures.Update runs after every insert or update, and never for a clean
            ' object.
            ObjectFeatures.Update(Me)
        End If
    End Sub

    Friend Overloads Sub Update(ByVal account As Account)
        _accountId = account.AccountId
        DataPortal_Update()
        ' DataPortal_Update does not reset the state itself, so the value is marked clean here
        ' after the account-driven save.
        Me.MarkOld(True)
    End Sub

    Private Sub FillParameters(ByVal optionalDataTable As TAccountOptionData)
        optionalDataTable.AccountOptionDataId = _optionDataId
        optionalDataTable.AccountOptionFieldId = _optionFieldId
        ' The raw text is converted by UserFieldsHelper.GetDbValue according to the field type
        ' before it is written.
        optionalDataTable.Data = UserFieldsHelper.GetDbValue(_fieldType, _data)
        optionalDataTable.AccountId = _accountId
    End Sub

#End Region 'Factory methods

#Region " Criteria "
    <Serializable()> _
    Protected Class Criteria

        Public AccountOptionDataFieldId As Guid
        Public Sub New(ByVal optionDataFieldId As Guid)
            AccountOptionDataFieldId = optionDataFieldId
        End Sub
    End Class

    Protected Class RootCriteria
        Public AccountId As Guid
        Public AccountOptionFieldId As Guid
        Public Sub New(ByVal accountId As Guid, ByVal accountOptionFieldId As Guid)
            Me.AccountId = accountId
            Me.AccountOptionFieldId = accountOptionFieldId
        End Sub
    End Class
#End Region 'Criteria
    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
End Class
#End Region

#Region " AccountOptionDatas object "
<Serializable()> _
Public Class AccountOptionDatas
    Inherits CslaBusinessCollectionBase(Of AccountOptionDatas, AccountOptionData)

    ''' <summary>
    ''' Creates an empty child list; Merge is what fills it from field definitions.
    ''' </summary>
    Friend Shared Function NewAccountOptionDatas() As AccountOptionDatas
        Return New AccountOptionDatas()
    End Function
    Friend Shared Function GetAccountOptionDatas(ByVal dr As SafeDataReader) As AccountOptionDatas
        Return New AccountOptionDatas(dr)
    End Function

#Region " Factory Methods "
    Private Sub New()
        'prevents direct creation
        MarkAsChild()
    End Sub
    Private Sub New(ByVal dr As SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub
    Friend Sub New(ByVal list As IEnumerable(Of AccountOptionData))
        MarkAsChild()
        Import(list, False)
    End Sub
    Sub Merge(ByVal l As AccountOptionFieldList)
        Dim changed As Boolean = False
        StartFetch()
        ' An empty list gets one item per field definition, in the order of the field list.
        If Count = 0 Then
            For Each o As AccountOptionField In l
                Add(New AccountOptionData(o))
            Next
        Else
            ' Field ids already present are collected so that each definition is added at most
            ' once; missing items keep the order of the field list.
            Dim existingFieldIds = New HashSet(Of Guid)(From x In Me Select x.AccountOptionFieldId)
            Dim missingItems As New List(Of AccountOptionData)
            For i As Integer = 0 To l.Count - 1
                Dim o As AccountOptionField = l.Item(i)
                If Not existingFieldIds.Contains(o.AccountOptionFieldId) Then
                    missingItems.Add(New AccountOptionData(o))
                End If
            Next
            Dim existingIndex As Integer = 0
            Dim missingIndex As Integer = 0
            ' Each missing item is inserted before the first existing item whose name compares
            ' greater, ignoring case. For example, existing Alpha, Delta with missing Beta, Zeta
            ' gives Alpha, Beta, Delta, after which the second loop appends Zeta.
            While existingIndex < Count AndAlso missingIndex < missingItems.Count
                If String.Compare(Me(existingIndex).FieldName, missingItems(missingIndex).FieldName, True) > 0 Then
                    Insert(existingIndex, missingItems(missingIndex))
                    missingIndex += 1
                Else
                    existingIndex += 1
                End If
            End While
            While missingIndex < missingItems.Count
                Add(missingItems(missingIndex))
                missingIndex += 1
            End While


        End If

        EndFetch()
    End Sub
    Public Function GetSortedAccountOptionDatas(ByVal propertyName As String, ByVal direction As ComponentModel.ListSortDirection) As AccountOptionDatas
        ' The items are sorted by the named property and direction, then wrapped in a new child
        ' list through the IEnumerable constructor.
        Dim sbl As New SortedBindingList(Of AccountOptionData)(Me)
        sbl.ApplySort(propertyName, direction)
        Return New AccountOptionDatas(sbl)

    End Function

    ''' <summary>
    ''' Adds one item per remaining reader row, between StartFetch and EndFetch.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)
        StartFetch()
        While dr.Read
            Add(AccountOptionData.GetAccountOptionData(dr))
        End While
        EndFetch()
    End Sub

    Friend Overloads Sub Update(ByVal account As Account)
        StartFetch()
        ' Finally makes sure EndFetch runs even when an item's update throws, so the list is never
        ' left in fetch mode.
        Try
        For Each item As AccountOptionData In Me
            item.Update(account)
        Next
        Finally
            EndFetch()
        End Try
    End Sub
#End Region
End Class
#End Region
