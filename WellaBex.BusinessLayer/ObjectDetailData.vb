' Represents one stored value of a custom detail field for a parent object. The row id, parent id
' and field id come from the database, while the name, type, format, drop-down values, order and
' enabled flag are copied from the matching field definition. Instances are read from a caller's
' reader as children, fetched by row id through the data portal, or built straight from a field
' definition without a read. Saving fills a TObjectDetailData row, inserts or updates it, and then
' calls ObjectFeatures.Update. The notes helpers use a dash in Data to mark note text that has not
' been loaded.
Imports System.ComponentModel
Imports WellaBex.DataLayer
Imports System.Text
Imports WellaBex.TEMP
Imports System.Data.SqlClient
Imports WellaBex.CommonData
Imports Csla

<Serializable()> _
Public Class ObjectDetailData
    Inherits DetailDataBase(Of ObjectDetailData)
    Implements IHasAuditInfo

#Region " Interface "

    Public Overloads Overrides Sub SetUpdated(ByVal scope As UpdateScope)
        ' Records the save stamp and raises a change for Data; under CSLA this marks the object
        ' dirty, so the next save writes it.
        _detailsStamp = scope.Stamp
        PropertyHasChanged("Data")
    End Sub


    ''' <summary>
    ''' Internal shared id for objects in database
    ''' </summary>
    <DataObjectField(True, True)> _
    Public ReadOnly Property DetailDataFieldId() As Guid
        Get
            Return _detailDataId
        End Get
    End Property

    ''' <summary>
    ''' is used in this module:
    ''' GetDetailDatas (when reading objectdetaildata from its datareader)
    ''' AddDetailData
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            ' Id and DetailDataFieldId both return the row id; FieldId returns the separate id of
            ' the field definition.
            Return _detailDataId
        End Get
    End Property

    ''' <summary>
    ''' Stays Guid.Empty until a fetch or an insert assigns it, and the save code treats Empty as
    ''' not yet stored.
    ''' </summary>
    Private _detailDataId As Guid = Nothing
    ''' <summary>
    ''' The scope stamp of the save that last wrote the value.
    ''' </summary>
    Private _detailsStamp As Date
    Private _detailFieldId As Guid = Nothing
    Public Overrides ReadOnly Property FieldName() As String
        Get
            Return _fieldName
        End Get
    End Property

    Private _fieldName As String = String.Empty
    Public Overrides ReadOnly Property FieldType() As String
        Get
            Return _fieldType
        End Get
    End Property

    Private _fieldType As String = String.Empty
    Public Overrides ReadOnly Property FieldFormat() As String
        Get
            Return _fieldFormat
        End Get
    End Property

    Private _fieldFormat As String = String.Empty
    Protected Overrides ReadOnly Property FieldDropDownValuesString() As String
        Get
            Return _fieldDropDownValues
        End Get
    End Property

    Private _fieldDropDownValues As String = String.Empty
    Public ReadOnly Property ParentID() As Guid
        Get
            Return _parentID
        End Get
    End Property
    Private _parentID As Guid = Nothing
    Protected Overrides ReadOnly Property ObjectRefParentId() As Guid
        Get
            Return _parentID
        End Get
    End Property

    Public Overrides ReadOnly Property FieldId() As Guid
        Get
            Return _detailFieldId
        End Get
    End Property

#End Region

#Region " Code Updateable "

    Protected Overrides Function GetIdValue() As Object
        Return _detailDataId
    End Function

    Friend Sub SetIDandData(ByVal id As Guid, ByVal data As FieldValue)
        _detailDataId = id
        SetFieldValue(data)
    End Sub

#End Region

#Region " Validation "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region "Criterias"
    Private Sub New()
        ' require use of factory methods
    End Sub
    <Serializable()> _
    Protected Class Criteria
        ''' <summary>
        ''' Serializable so it can cross the data portal; the source type selects which cached field
        ''' list supplies the metadata.
        ''' </summary>
        Public ObjectSourceTypeID As CommonData.ObjectTypeID
        Public ObjectDetailDataFieldId As Guid
        Public Sub New(ByVal detailDataFieldId As Guid, ByVal sourceTypeID As CommonData.ObjectTypeID)
            ObjectDetailDataFieldId = detailDataFieldId
            ObjectSourceTypeID = sourceTypeID
        End Sub
    End Class
    Protected Class RootCriteria
        Public ObjectId As Guid
        Public ObjectDetailFieldId As Guid
        Public Sub New(ByVal ObjectId As Guid, ByVal ObjectDetailFieldId As Guid)
            Me.ObjectId = ObjectId
            Me.ObjectDetailFieldId = ObjectDetailFieldId
        End Sub
    End Class
#End Region

#Region " Data Access "

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader, ByVal list As ObjectDetailFieldList)
        ' Marks the object as child and loads it from the current reader row; the caller advances
        ' the reader.
        MarkAsChild()
        FetchObject(reader, list)
    End Sub

    ''' <summary>
    ''' we don't want to retrieve it once more from database => instead use all parameters to create a clone
    ''' </summary>
    Friend Sub New(ByVal ParentID As Guid, ByVal fieldId As Guid,
        ByVal fieldName As String, ByVal fieldType As String, ByVal fieldFormat As String, ByVal fieldDDV As String,
       ByVal sortOrder As Integer, ByVal enabled As Boolean)
        MarkAsChild()
        _parentID = ParentID
        _detailFieldId = fieldId
        _fieldName = fieldName
        _fieldType = fieldType
        _fieldFormat = fieldFormat
        _fieldDropDownValues = fieldDDV
        _sortOrder = sortOrder
        _enabled = enabled
        ' Marked old although nothing was read. The row id stays Empty, so a later save of a
        ' changed value still inserts.
        MarkOld(True)
    End Sub


    ''' <summary>
    ''' seaerates constructor from datastream reading to be used when reading multiple childs. this method is factory method.
    ''' </summary>
    Friend Shared Function GetObjectDetailData(ByVal reader As Csla.Data.SafeDataReader, ByVal fields As ObjectDetailFieldList) As ObjectDetailData
        Return New ObjectDetailData(reader, fields)
    End Function

    <Diagnostics.DebuggerStepThrough()> _
    Friend Shared Iterator Function ReadObjectDetailDatas(ByVal reader As Csla.Data.SafeDataReader, ByVal fields As ObjectDetailFieldList) As IEnumerable(Of ObjectDetailData)
        While reader.Read
            Yield GetObjectDetailData(reader, fields)
        End While
    End Function

    Public Shared Function GetObjectDetailData(ByVal detailDataFieldId As Guid, ByVal sourceType As CommonData.ObjectTypeID) As ObjectDetailData
        Dim result = DataPortal.Fetch(Of ObjectDetailData)(New Criteria(detailDataFieldId, sourceType))
        ' The fetch returns an object even when no row matches, with its row id left Empty, and
        ' this check turns that case into Nothing. An unknown id X gives Empty, which differs from
        ' X, so Nothing is returned.
        If result.DetailDataFieldId <> detailDataFieldId Then
            Return Nothing
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' when we need a detaildata before being added to a detail object, use this shared method.
    ''' this way we won't face a primary key duplicate error when saving them.
    ''' </summary>
    Public Shared Function NewObjectDetailData() As ObjectDetailData
        Return DataPortal.Create(Of ObjectDetailData)(Nothing)
    End Function

    Friend Shared Function NewObjectDetailData(ByVal ParentID As Guid, ByVal fieldObj As ObjectDetailField) As ObjectDetailData
        Dim result = GetObjectDetailData(ParentID, fieldObj)
        ' The constructor marks the object old; MarkNew reverses that, so the first save inserts
        ' it.
        result.MarkNew()
        Return result
    End Function

    Friend Shared Function GetObjectDetailData(ByVal ParentID As Guid, ByVal fieldObj As ObjectDetailField) As ObjectDetailData
        Return GetObjectDetailData(ParentID, fieldObj.DetailFieldId, fieldObj.Name, fieldObj.DataType, fieldObj.DataFormat, fieldObj.DropDownValues, fieldObj.Order, fieldObj.Enabled)
    End Function

    Friend Shared Function GetObjectDetailData(ByVal ParentID As Guid, ByVal fieldId As Guid,
            ByVal fieldName As String, ByVal fieldType As String, ByVal fieldFormat As String, ByVal fieldDDV As String,
           ByVal sortOrder As Integer, ByVal enabled As Boolean) As ObjectDetailData
        Return New ObjectDetailData(ParentID, fieldId, fieldName, fieldType, fieldFormat, fieldDDV, sortOrder, enabled)
    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Metadata comes from the global cache's field list for the source type.
        Dim fields As ObjectDetailFieldList = GlobalCache.Instance.GetObjectDetailFieldList(criteria.ObjectSourceTypeID)
        Using dr As New SafeExclusiveDataReader(TObjectDetailData.SelectOne(criteria.ObjectDetailDataFieldId))
            If dr.Read Then
                FetchObject(dr, fields)
                ' Rules are checked only when a row was found.
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    Private _sortOrder As Integer
    Public Overrides ReadOnly Property SortOrder() As Integer
        Get
            Return _sortOrder
        End Get
    End Property

    Private _enabled As Boolean
    Public Overrides ReadOnly Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
    End Property

    Private _creationDate As Date
    Private _lastEditDate As Date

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

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal list As ObjectDetailFieldList)
        _detailDataId = dr.GetGuid("ObjectDetailDataId")
        _parentID = dr.GetGuid("ParentId")
        _detailFieldId = dr.GetGuid("ObjectDetailFieldId")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        Dim fieldObj = list.Find(_detailFieldId)
        ' When the field id is missing from the list, the metadata stays empty and no value is
        ' read, yet the object is still marked old.
        If Not fieldObj Is Nothing Then
            _fieldName = fieldObj.Name
            _fieldType = fieldObj.DataType
            _fieldFormat = fieldObj.DataFormat
            _fieldDropDownValues = fieldObj.DropDownValues
            _sortOrder = fieldObj.SortOrder
            _enabled = fieldObj.Enabled
            ReadFieldValue(dr, False)
        End If

        MarkOld(True)
    End Sub


    Protected Overrides Sub DataPortal_Insert()
        ' Nothing is written when the object is unchanged.
        If IsDirty Then
            Dim tdata As New DataLayer.TObjectDetailData
            FillParameters(tdata)
            ' An Empty row id or a new object leads to an insert, which takes the id the insert
            ' produced; otherwise the existing row is updated.
            If tdata.DetailDataID = Guid.Empty OrElse IsNew Then
                tdata.Insert(Me)
                _detailDataId = tdata.DetailDataID
            Else
                tdata.Update(Me)
            End If
            'Detail Data Data is to be still saved via Update method.
            ObjectFeatures.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_Update()
        DataPortalUpdate()
    End Sub

    Private Function DataPortalUpdate() As DataLayer.TObjectDetailData
        Dim tdata As New DataLayer.TObjectDetailData
        ' Unlike DataPortal_Insert, the row is filled even when unchanged, so the returned row
        ' always carries the current values.
        FillParameters(tdata)
        If IsDirty Then
            If tdata.DetailDataID = Guid.Empty OrElse IsNew Then
                tdata.Insert(Me)
                _detailDataId = tdata.DetailDataID
            Else
                tdata.Update(Me)
            End If
            'Detail Data Data is to be still saved via Update method.
            ObjectFeatures.Update(Me)
        End If
        Return tdata
    End Function

    Friend Function Update(ByVal ParentID As Guid) As DataLayer.TObjectDetailData
        ' The parent id is set before saving so the row links to the given parent; afterwards the
        ' object is marked old.
        _parentID = ParentID
        Dim result = DataPortalUpdate()
        MarkOld(True)
        Return result
    End Function

    Private Sub FillParameters(ByRef detailalDataTable As TObjectDetailData)
        detailalDataTable.DetailDataID = _detailDataId
        detailalDataTable.FieldID = _detailFieldId
        ' With explicit custom fields, the text, numeric and date parts go to separate columns;
        ' otherwise only Data is written, converted according to the field type.
        If ConnectionManager.CustomFieldsExplicit Then
            detailalDataTable.Data = Value.Data
            detailalDataTable.NumericData = Value.Numeric
            detailalDataTable.DateData = Value.Date
        Else
            detailalDataTable.Data = UserFieldsHelper.GetDbValue(_fieldType, Value.Data)
        End If
        detailalDataTable.ParentID = _parentID
    End Sub

#End Region

#Region " Basic Actions "

    Public Overrides Function Clone(ByVal newParentId As Guid) As ObjectDetailData
        ' MemberwiseClone is shallow, so the copy shares reference-typed fields and keeps the same
        ' row id; only the parent id changes.
        Dim result As ObjectDetailData = DirectCast(MemberwiseClone(), ObjectDetailData)
        result._parentID = newParentId
        Return result
    End Function


#End Region

    ''' <summary>
    ''' Value of Data meaning that the note text has not been loaded.
    ''' </summary>
    Private Const NOTE_NOT_LOADED_YET As String = "-"

    Public Sub GetNotes()
        ' Rows carry the id in column 0 and the note in column 1; the first row matching Id with
        ' text sets Data and leaves the method.
        Using dr = TObjectDetailData.SelectNotes(New Guid() {Id})
            While dr.Reader.Read
                If dr.Reader.GetGuid(0) = Id Then
                    If Not dr.Reader.IsDBNull(1) Then
                        Data = dr.Reader.GetString(1)
                    Else
                        'Note is empty => don't try to assign null value to the Data Property!
                        Exit While
                    End If
                    Exit Sub
                End If
            End While
        End Using
    End Sub
    Public Sub UpdateNotes()
        ' The write is skipped while Data still holds the sentinel, so an unloaded note never
        ' overwrites stored text.
        If Me.Data <> NOTE_NOT_LOADED_YET Then
            TObjectDetailData.UpdateNote(Id, Data)
            'now mark it as not loaded to avoid another unnecessary update from db!
            Data = NOTE_NOT_LOADED_YET
            SaveObject()
        End If
    End Sub

End Class
