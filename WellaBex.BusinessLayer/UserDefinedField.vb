' Defines an editable user-defined field record, a read-only view of it, and a read-only list of
' those views, all backed by the TUserDefinedFields table class. The editable class loads a row in
' FetchObject and, on save, copies its fields into a table object in FillParameters before calling
' Insert or Update. The read-only class maps the stored data type text to a DataTypes value and
' splits the drop-down text into lines. The list loads every row, and falls back to four fixed
' placeholders when the load fails or returns too few rows.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.Linq
Imports WellaBex.CommonData.Enums
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.GCF


#Region " UserDefinedField "
<Serializable()> _
Public Class UserDefinedField
    Inherits CslaBusinessBase(Of UserDefinedField)
    Implements IHasAuditInfo


    ''' <summary>
    ''' Zero until DataPortal_Create copies the caller's id or FetchObject reads the row;
    ''' FillParameters sends this value on insert, so the caller of NewUserDefinedField chooses the
    ''' key.
    ''' </summary>
    Private _userDefinedFieldId As Integer = Nothing
    Private _name As String = String.Empty
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty

    ''' <summary>
    ''' Both audit dates are assigned only in FetchObject, so a newly created object reports the
    ''' default DateTime for each.
    ''' </summary>
    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get

    End Property
    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get

    End Property

#Region " Properties and Methods "

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return Guid.Empty
        End Get
    End Property

    <DataObjectField(True, True)> _
    Public ReadOnly Property UserDefinedFieldId() As Integer
        Get
            Return _userDefinedFieldId
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so the getter never returns Nothing;
            ' PropertyHasChanged runs only on a real change, so assigning the same text again
            ' leaves the dirty state as it was.
            If Value Is Nothing Then Value = String.Empty
            If _name <> Value Then
                _name = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal Value As String)
            ' UserDefinedFieldInfo later maps this text to a DataTypes value, so it must be empty
            ' or one of the names listed there, or loading the info object throws.
            If Value Is Nothing Then value = String.Empty
            If _dataType <> Value Then
                _dataType = Value
                PropertyHasChanged("DataType")
            End If
        End Set
    End Property

    Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then value = String.Empty
            If _dataFormat <> Value Then
                _dataFormat = Value
                PropertyHasChanged("DataFormat")
            End If
        End Set
    End Property

    Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal Value As String)
            ' UserDefinedFieldInfo splits this single string on carriage returns and line feeds,
            ' so each line becomes one drop-down choice.
            If Value Is Nothing Then value = String.Empty
            If _dropDownValues <> Value Then
                _dropDownValues = Value
                PropertyHasChanged("DropDownValues")
            End If
        End Set
    End Property

    ''' Override the base function to return the ID of this object.
    Protected Overrides Function GetIdValue() As Object
        Return _userDefinedFieldId

    End Function

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' Both custom-rule hooks are empty, so only the common rules below take effect.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        'Name
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ' With these limits, a Name that is empty or 33 characters long, or a 26-character
        ' DataType, breaks the object until corrected.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))

        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataType", 25))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("DataFormat", 50))
        'Note Dropdown values are not length limited.


    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region


#Region " Factory Methods "

    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' DataPortal.Create runs the RunLocal DataPortal_Create below, so the new object carries the
    ''' given id, has empty strings elsewhere, and starts out broken by the Name-required rule.
    ''' </summary>
    Public Shared Function NewUserDefinedField(ByVal id As Integer) As UserDefinedField

        Dim key As New CreateKey
        With key
            .ID = id
        End With
        Return DataPortal.Create(Of UserDefinedField)(key)

    End Function

    ''' <summary>
    ''' The caller must already have positioned the reader on a row; this overload neither calls
    ''' Read nor disposes the reader.
    ''' </summary>
    Friend Shared Function GetUserDefinedField(ByVal reader As SafeDataReader) As UserDefinedField
        Return New UserDefinedField(reader)
    End Function

    Public Shared Function GetUserDefinedField(ByVal userDefinedFieldId As Integer) As UserDefinedField
        Return DataPortal.Fetch(Of UserDefinedField)(New Criteria(userDefinedFieldId))
    End Function

    Public Shared Sub DeleteUserDefinedField(ByVal userDefinedFieldId As Integer)
        DataPortal.Delete(New Criteria(userDefinedFieldId))
    End Sub

#End Region

#Region " Data Access "

    ' used to hold key information
    <Serializable()> _
    Protected Structure CreateKey
        Public ID As Integer
    End Structure

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal id As CreateKey)
        Me._userDefinedFieldId = id.ID
        ValidationRules.CheckRules()
    End Sub

#Region " Fetch "

    ' used to hold key information
    <Serializable()> _
    Private Class Criteria
        Public UserDefinedFieldId As Integer
        Public Sub New(ByVal userDefinedFieldId As Integer)
            Me.UserDefinedFieldId = userDefinedFieldId
        End Sub
    End Class

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' Only the first returned row is read; if there is none, the fields keep their defaults
        ' (id 0, empty strings) and no error is raised.
        Using reader As New SafeExclusiveDataReader(TUserDefinedFields.SelectOne(criteria.UserDefinedFieldId))

            If reader.Read Then
                Me.FetchObject(reader)
            End If

        End Using

    End Sub

    Private Sub FetchObject(ByVal dr As SafeDataReader)

        ' Both fetch paths rely on this single column mapping, so every column named here,
        ' including the two audit dates, must be in the row.
        _userDefinedFieldId = dr.GetInt32("UserDefinedFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Once marked old, a later save goes to DataPortal_Update instead of DataPortal_Insert.
        MarkOld(True)

    End Sub

#End Region

#Region " Insert "

    ''' Insert a UserDefinedField object in the database.
    Protected Overrides Sub DataPortal_Insert()

        Dim optionFieldTable As New TUserDefinedFields

        FillParameters(optionFieldTable)
        optionFieldTable.Insert(Me)

    End Sub

#End Region

#Region " Update "

    Protected Overrides Sub DataPortal_Update()

        ' An unedited object makes no database call when saved.
        If MyBase.IsDirty Then

            Dim optionFieldTable As New TUserDefinedFields

                FillParameters(optionFieldTable)
                optionFieldTable.Update(Me)

        End If

    End Sub

#End Region

#Region " Delete "

    Protected Overrides Sub DataPortal_DeleteSelf()

        ' Deleting through the object and through DeleteUserDefinedField both end in the same
        ' TUserDefinedFields.Delete call with the current key.
        DataPortal_Delete(New Criteria(_userDefinedFieldId))

    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        TUserDefinedFields.Delete(criteria.UserDefinedFieldId)
    End Sub


#End Region

#Region " Common "

    Private Sub FillParameters(ByVal optionFieldTable As TUserDefinedFields)

        ' Insert and Update both depend on these copied values, so a new column has to be added
        ' here and in FetchObject together.
        With optionFieldTable
            .Name = Me._name
            .DataType = Me._dataType
            .DataFormat = Me._dataFormat
            .DropDownValues = Me._dropDownValues
            .UserDefinedFieldId = Me._userDefinedFieldId
        End With
    End Sub

#End Region

#End Region

End Class
#End Region

#Region " UserDefinedField Info "
<Serializable()> _
Public Class UserDefinedFieldInfo
    Inherits ReadOnlyBase(Of UserDefinedFieldInfo)
    Implements IHasId


    Private _userDefinedFieldId As Integer = Nothing
    Private _name As String = String.Empty
    Private _dataType As String = String.Empty
    Private _dataFormat As String = String.Empty
    Private _dropDownValues As String = String.Empty

    ''' <summary>
    ''' Only FetchObject changes this, so an instance built from id and name alone reports Text.
    ''' </summary>
    Private _dataTypeEnum As DataTypes = DataTypes.Text
    Public ReadOnly Property DataTypeEnum() As DataTypes
        Get
            Return _dataTypeEnum
        End Get

    End Property


#Region " Properties and Methods "

    <DataObjectField(True, True)> _
    Public ReadOnly Property UserDefinedFieldId() As Integer
        Get
            Return _userDefinedFieldId
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property DataType() As String
        Get
            Return _dataType
        End Get
    End Property

    Public ReadOnly Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
    End Property

    Public ReadOnly Property DropDownValues() As List(Of String)
        Get
            Dim list As New List(Of String)
            list.Add(String.Empty)
            ' Each read builds a new list that starts with an empty entry, which serves as a blank
            ' choice, followed by the non-empty lines; for example, A, CR, LF, B yields the blank
            ' entry, A and B, because the empty pieces between CR and LF are dropped, and empty
            ' stored text yields only the blank entry.
            list.AddRange(_dropDownValues.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
            Return list
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object

        Return _userDefinedFieldId

    End Function

#End Region
#Region " Factory Methods "

    Private Sub New()
    End Sub

    Friend Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub


    ''' <summary>
    ''' Sets only id and name, leaving data type, format and drop-down text empty;
    ''' UserDefinedFieldList builds its placeholder fields this way.
    ''' </summary>
    Friend Sub New(ByVal id As Integer, ByVal name As String)
        _userDefinedFieldId = id
        _name = name
    End Sub

#End Region

#Region " Data Access "

    Private Sub FetchObject(ByVal dr As SafeDataReader)

        _userDefinedFieldId = dr.GetInt32("UserDefinedFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")

        If String.IsNullOrEmpty(_dataType) Then
            _dataTypeEnum = DataTypes.Text
        Else
            ' Matching ignores case, so stored Number or NUMBER both map to DataTypes.Number; any
            ' unlisted text throws NotSupportedException, which stops the whole list fetch that is
            ' creating this object.
            Select Case _dataType.ToLowerInvariant
                Case "currency"
                    _dataTypeEnum = DataTypes.Currency
                Case "datetime"
                    _dataTypeEnum = DataTypes.DateTime
                Case "dropdown"
                    _dataTypeEnum = DataTypes.DropDown
                Case "dropdownmultiselect"
                    _dataTypeEnum = DataTypes.DropDownMultiSelect
                Case "number"
                    _dataTypeEnum = DataTypes.Number
                Case "percent"
                    _dataTypeEnum = DataTypes.Percent
                Case "text"
                    _dataTypeEnum = DataTypes.Text
                Case Else
                    Throw New NotSupportedException(String.Format("Unknown data type: {0}", _dataType))
            End Select
        End If


    End Sub
#End Region

#Region " To String "

    Public Overrides Function ToString() As String
        Return _name
    End Function

#End Region

#Region " Id "

    Private ReadOnly Property ID() As Guid Implements IHasId.Id
        Get
            Return Guid.Empty
        End Get
    End Property

#End Region

End Class
#End Region

#Region " UserDefinedField List "
<Serializable()> _
Public Class UserDefinedFieldList
    Inherits CslaReadOnlyCollection(Of UserDefinedFieldList, UserDefinedFieldInfo)

    ''' <summary>
    ''' A linear scan that returns at the first matching id; an empty list gives False.
    ''' </summary>
    Public Function Contains(ByVal Id As Integer) As Boolean
        Dim result As Boolean = False
        For Each [option] In Me
            If [option].UserDefinedFieldId = Id Then
                Return True
            End If
        Next
        Return result
    End Function


    Private Class AccountCriteria
    End Class

    Private Class ContactCriteria
    End Class

#Region " Factory Methods "

    Private Sub New()
    End Sub

    Private Sub New(ByVal list As IList(Of UserDefinedFieldInfo))
        ' The collection is unlocked only while the items are copied and then locked again, which
        ' is how both the placeholder list and sorted copies are built.
        Me.IsReadOnly = False
        For Each item As UserDefinedFieldInfo In list
            Me.Add(item)
        Next
        Me.IsReadOnly = True
    End Sub

    Public Shared Function GetUserDefinedFieldList() As UserDefinedFieldList
        Dim list As UserDefinedFieldList = Nothing
        Try
            ' The fetch here runs only when ConnectionManager reports a connection; any exception
            ' is logged and the list stays Nothing.
            If ConnectionManager.IsConnection() Then
                list = DataPortal.Fetch(Of UserDefinedFieldList)(Nothing)
            End If
        Catch ex As Exception
            LogService.Log(ex, "")
        End Try

        ' A fetch that failed, was skipped for lack of a connection, or returned 0 to 3 rows is
        ' replaced entirely by these four placeholders; three real rows would be discarded, while
        ' four or more are kept.
        If (list Is Nothing OrElse list.Count < 4) Then
            'create UDFs so that the application can still be opened
            Dim UDFList As New List(Of UserDefinedFieldInfo)
            UDFList.Add(New UserDefinedFieldInfo(21, "Type A1"))
            UDFList.Add(New UserDefinedFieldInfo(22, "Type A2"))
            UDFList.Add(New UserDefinedFieldInfo(41, "Type C1"))
            UDFList.Add(New UserDefinedFieldInfo(42, "Type C2"))
            list = New UserDefinedFieldList(UDFList)
        End If

        Return list
    End Function

    Public Function GetSortedOptionFieldList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As UserDefinedFieldList

        ' Sorts a view of this list by the named property and copies it into a new read-only list,
        ' leaving this list's order unchanged.
        Dim sortedList As New SortedBindingList(Of UserDefinedFieldInfo)(Me)
        sortedList.ApplySort(propertyName, direction)
        Return New UserDefinedFieldList(sortedList)

    End Function

#End Region

#Region " Data Access "

    ''' Retrieves a list of objects from all UserDefinedFields in the database.
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)

        ' The criteria is ignored and one info object is added per row, in reader order; an
        ' unknown data type in any row aborts the loop, and GetUserDefinedFieldList logs that and
        ' returns its placeholders.
        Using reader As New SafeExclusiveDataReader(TUserDefinedFields.SelectAll())

            Me.StartFetch()

            Do While reader.Read
                Me.Add(New UserDefinedFieldInfo(reader))
            Loop

            Me.EndFetch()
        End Using

    End Sub

#End Region


End Class
#End Region
