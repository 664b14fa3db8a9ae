Imports System.ComponentModel
Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports WellaBex.LocalDb

''' <summary>
''' The members every main business object (account, contact, lead, task, ...) shares: audit dates,
''' copying and duplicating, text filtering, refresh from another copy, extended field values, the
''' local tracking record (folder, Outlook sync) and the state of its background loaders.
''' </summary>
Partial Public MustInherit Class ClarityObjectCsla(Of T As {ICslaTransition, BusinessBase(Of T)})
    Implements IRefreshableObject

    ''' <summary>
    ''' How many copy names GenerateCopyNames offers before giving up.
    ''' </summary>
    Private Const MaxCopyNames As Integer = 100

    Private _extendedFields As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private _isInteractive As Boolean
    Private _seed As Integer
    <NonSerialized()> Private _okToDataFetch As Boolean
    <NonSerialized()> Private _coObjects As List(Of IBusinessCoObject)
    <NonSerialized()> Private _trackObject As TrackObject
    <NonSerialized()> Private _subscribedFields As List(Of INotifyPropertyChanged)
    <NonSerialized()> Private _stateLock As Object
    <NonSerialized()> Private _pendingLoaders As Dictionary(Of Object, AsyncLoadingState)
    <NonSerialized()> Private _loadsDone As Integer
    <NonSerialized()> Private _loadsSeenByViewer As Dictionary(Of Integer, Integer)

#Region " Members the objects define "

    ''' <summary>
    ''' The object as its own type.
    ''' </summary>
    Protected MustOverride Function CoreConvert() As T

    Public MustOverride ReadOnly Property Creation() As Date

    Public MustOverride Property LastEdit() As Date

    ''' <summary>
    ''' Copies the fields of source; mode tells whether the id (and the name) stay the source's.
    ''' </summary>
    Protected MustOverride Sub CopyFieldsFrom(ByVal source As T, ByVal mode As DuplicateObjectMode)

    Public MustOverride Function ContainsText(ByVal text As String) As Boolean Implements ITextFilterable.ContainsText

    ''' <summary>
    ''' Takes the state of sourceObject (a copy of this object or its common data object).
    ''' </summary>
    Public MustOverride Function Refresh(ByVal sourceObject As Object, ByVal options As RefreshObjectOptions) As Boolean Implements IRefreshableObject.Refresh

#End Region

#Region " Copying and duplicating "

    ''' <summary>
    ''' An exact copy of source, id and audit dates included.
    ''' </summary>
    Protected Sub CopyFieldsFrom(ByVal source As T)
        CopyFieldsFrom(source, DuplicateObjectMode.ExactCopy)
    End Sub

    ''' <summary>
    ''' Copies the detail (custom field) values of source; objects without details have none to copy.
    ''' </summary>
    Protected Overridable Sub CloneDetailsFrom(ByVal source As T)
    End Sub

    ''' <summary>
    ''' Makes this (new) object a duplicate of source under its own id, with a new unique name when
    ''' newName is set, and with the source's detail values.
    ''' </summary>
    Public Sub DuplicateFrom(ByVal source As T, ByVal newName As Boolean)
        CopyFieldsFrom(source, If(newName, DuplicateObjectMode.DifferentInternalIdAndName, DuplicateObjectMode.DifferentInternalId))
        CloneDetailsFrom(source)
    End Sub

    ''' <summary>
    ''' Candidate names for a copy of an object named name (see GetSuggestedCopyNames).
    ''' </summary>
    Protected Function GenerateCopyNames(ByVal name As String, Optional ByVal maximumNameLength As Integer = 0) As IEnumerable(Of String)
        Return GetSuggestedCopyNames(name, maximumNameLength, MaxCopyNames)
    End Function

    ''' <summary>
    ''' True when no other object of this kind has the name yet.
    ''' </summary>
    Protected Overridable Function IsNewUniqueName(ByVal name As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The first copy name of name that IsNewUniqueName accepts; when none is, the last one tried.
    ''' </summary>
    Protected Function FindUniqueCopyName(ByVal name As String) As String
        Dim result As String = name
        For Each candidate In GenerateCopyNames(name)
            result = candidate
            If IsNewUniqueName(candidate) Then Exit For
        Next
        Return result
    End Function

#End Region

#Region " Text filter "

    ''' <summary>
    ''' True when any of values contains text, ignoring case. An empty text matches everything.
    ''' </summary>
    Protected Function ContainsText(ByVal text As String, ByVal ParamArray values() As Object) As Boolean
        If String.IsNullOrEmpty(text) Then Return True
        If values Is Nothing Then Return False
        For Each value In values
            If value Is Nothing Then Continue For
            Dim s = value.ToString()
            If s IsNot Nothing AndAlso s.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                Return True
            End If
        Next
        Return False
    End Function

#End Region

#Region " Refresh "

    Public Function Refresh(ByVal sourceObject As Object) As Boolean Implements IRefreshableObject.Refresh
        Return Refresh(sourceObject, Nothing)
    End Function

    ''' <summary>
    ''' Offers sourceObject to the child collections of this object; True when one took it.
    ''' </summary>
    Public Overridable Function RefreshSubObject(ByVal sourceObject As Object) As Boolean Implements IRefreshableObject.RefreshSubObject, IBusinessObject.RefreshSubObject
        Return DispatchSubRefresh(sourceObject)
    End Function

#End Region

#Region " Audit info, fields and details "

    Public Overridable ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return Creation
        End Get
    End Property

    Public Overridable ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return LastEdit
        End Get
    End Property

    ''' <summary>
    ''' The creation and last edit dates as the data forms and grids show them.
    ''' </summary>
    Public Overridable ReadOnly Property CreationLocal() As Date
        Get
            Return CreationDate
        End Get
    End Property

    Public ReadOnly Property LastModifiedLocal() As Date
        Get
            Return LastEditDate
        End Get
    End Property

    ''' <summary>
    ''' The custom field descriptors of this kind of object.
    ''' </summary>
    Public Overridable ReadOnly Property FieldDescriptors() As IEnumerable(Of IDescriptorInfo)
        Get
            Return Enumerable.Empty(Of IDescriptorInfo)()
        End Get
    End Property

    ''' <summary>
    ''' The detail (custom field) values as grids show them; Nothing for objects without details.
    ''' </summary>
    Public Overridable Function GetDetails() As IEnumerable(Of IBusinessDetailData)
        Return Nothing
    End Function

    Private Function IBusinessObject_GetDetails() As IEnumerable Implements IBusinessObject.GetDetails
        Return GetDetails()
    End Function

    ''' <summary>
    ''' The detail values as a descriptor list, which the field list views bind to: the list
    ''' GetDetails gives when it is one (Nothing otherwise).
    ''' </summary>
    Public Overridable ReadOnly Property ReflectedDetailDatas() As IDescriptors
        Get
            Return TryCast(GetDetails(), IDescriptors)
        End Get
    End Property

    ''' <summary>
    ''' Each extended field with its value.
    ''' </summary>
    Public Iterator Function DescribeFields() As IEnumerable(Of KeyValuePair(Of IDescriptorInfo, FieldValue)) Implements IContainsFields.DescribeFields
        Dim fields = GetExtendedFields(True)
        If fields Is Nothing Then Return
        For Each field In fields
            If field IsNot Nothing AndAlso field.FieldInfo IsNot Nothing Then
                Yield New KeyValuePair(Of IDescriptorInfo, FieldValue)(field.FieldInfo, field.Value)
            End If
        Next
    End Function

#End Region

#Region " Extended fields "

    Private ReadOnly Property ExtendedFieldValues As Dictionary(Of String, Object)
        Get
            If _extendedFields Is Nothing Then
                _extendedFields = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            End If
            Return _extendedFields
        End Get
    End Property

    ''' <summary>
    ''' The key under which an extended field's value is kept ("Ext_" and the field name).
    ''' </summary>
    Private Shared Function ExtendedFieldKey(ByVal field As IExtendedField) As String
        Return "Ext_" & field.FieldInfo.Name
    End Function

    ''' <summary>
    ''' The extended fields of the object; with forceLoad False, details not loaded yet are left out.
    ''' </summary>
    Protected Overridable Function GetExtendedFields(ByVal forceLoad As Boolean) As IEnumerable(Of IExtendedField)
        Return Enumerable.Empty(Of IExtendedField)()
    End Function

    ''' <summary>
    ''' The extended field descriptors this kind of object adds to the schema.
    ''' </summary>
    Protected Overridable Function GetSchemaExtendedFields(ByVal isNativeMode As Boolean) As IEnumerable(Of IExtendedDescriptorInfo)
        Return Enumerable.Empty(Of IExtendedDescriptorInfo)()
    End Function

    ''' <summary>
    ''' The value of the extended field key ("Ext_" and the field name); Nothing when it has none.
    ''' </summary>
    Public Function GetExtendedFieldValue(ByVal key As String) As Object Implements IHasExtendedFields.GetExtendedFieldValue
        Dim value As Object = Nothing
        If key IsNot Nothing AndAlso ExtendedFieldValues.TryGetValue(key, value) Then Return value
        Return Nothing
    End Function

    Protected Sub SetExtendedFieldValue(ByVal key As String, ByVal value As Object)
        ExtendedFieldValues(key) = value
    End Sub

    ''' <summary>
    ''' Reads the extended field columns of the current row (columns the reader lacks are skipped).
    ''' </summary>
    Protected Sub FetchExtendedFields(ByVal dr As IDataReader, ByVal extFields As DatabaseFieldInfo())
        ExtendedFieldValues.Clear()
        If extFields Is Nothing Then Return
        Dim columns As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To dr.FieldCount - 1
            columns.Add(dr.GetName(i))
        Next
        For Each field In extFields
            If field Is Nothing OrElse Not columns.Contains(field.Name) Then Continue For
            Dim ordinal = dr.GetOrdinal(field.Name)
            ExtendedFieldValues(field.Name) = If(dr.IsDBNull(ordinal), Nothing, dr.GetValue(ordinal))
        Next
    End Sub

    ''' <summary>
    ''' Takes the extended field values of source.
    ''' </summary>
    Protected Overridable Sub FetchExtendedFields(ByVal source As ClarityObjectCsla(Of T))
        If source Is Nothing OrElse source Is Me Then Return
        ExtendedFieldValues.Clear()
        For Each pair In source.ExtendedFieldValues
            ExtendedFieldValues(pair.Key) = pair.Value
        Next
    End Sub

    ''' <summary>
    ''' Takes the current values of the given extended fields.
    ''' </summary>
    Protected Sub FetchExtendedFields(ByVal fields As IEnumerable(Of IExtendedField))
        If fields Is Nothing Then Return
        For Each field In fields
            If field Is Nothing OrElse field.FieldInfo Is Nothing Then Continue For
            ExtendedFieldValues(ExtendedFieldKey(field)) = field.UntypedValue
        Next
    End Sub

    ''' <summary>
    ''' While subscribed (the object is the current row of a view), a change of an extended field is
    ''' taken over and reported as a change of its "Ext_" property.
    ''' </summary>
    Public Sub SubscribeToUpdates() Implements IHasExtendedFields.SubscribeToUpdates
        UnsubscribeFromUpdates()
        Dim fields = GetExtendedFields(False)
        If fields Is Nothing Then Return
        Dim subscribed As New List(Of INotifyPropertyChanged)
        For Each field In fields
            Dim notifier = TryCast(field, INotifyPropertyChanged)
            If notifier IsNot Nothing Then
                AddHandler notifier.PropertyChanged, AddressOf ExtendedField_PropertyChanged
                subscribed.Add(notifier)
            End If
        Next
        _subscribedFields = subscribed
    End Sub

    Public Sub UnsubscribeFromUpdates() Implements IHasExtendedFields.UnsubscribeFromUpdates
        Dim subscribed = _subscribedFields
        _subscribedFields = Nothing
        If subscribed Is Nothing Then Return
        For Each notifier In subscribed
            RemoveHandler notifier.PropertyChanged, AddressOf ExtendedField_PropertyChanged
        Next
    End Sub

    Private Sub ExtendedField_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        Dim field = TryCast(sender, IExtendedField)
        If field Is Nothing OrElse field.FieldInfo Is Nothing Then Return
        Dim key = ExtendedFieldKey(field)
        ExtendedFieldValues(key) = field.UntypedValue
        OnPropertyChanged(key)
    End Sub

#End Region

#Region " Tracking record (local database) "

    ''' <summary>
    ''' The local tracking record of the object (folder, Outlook sync), made on first use; Nothing
    ''' while no local database is open.
    ''' </summary>
    Public Function LoadTrackingObject() As TrackObject Implements ITrackable.LoadTrackingObject
        If _trackObject Is Nothing Then
            Dim db = LocalDatabase.Current
            If db Is Nothing Then Return Nothing
            _trackObject = db.LoadTrackObject(Of ClarityObjectCsla(Of T))(Me.Id, Me)
        End If
        Return _trackObject
    End Function

    ''' <summary>
    ''' When the object last changed, in UTC, as its tracking record keeps it (the Outlook sync compares
    ''' it with the Outlook side); its own last edit date while no local database is open.
    ''' </summary>
    Public ReadOnly Property LastModifiedTrackedUtc() As Date
        Get
            Dim track = LoadTrackingObject()
            If track IsNot Nothing Then Return track.LastEditUtc
            Return LastEditDate.ToUniversalTime()
        End Get
    End Property

    Public Property FolderID() As Guid Implements IFolderableObject.FolderID
        Get
            Dim track = LoadTrackingObject()
            Return If(track Is Nothing, Guid.Empty, track.FolderId)
        End Get
        Set(ByVal value As Guid)
            Dim track = LoadTrackingObject()
            If track IsNot Nothing AndAlso track.FolderId <> value Then
                track.FolderId = value
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whether the object goes to Outlook; kept in the tracking record unless the object stores it itself.
    ''' </summary>
    Protected Overridable Property SyncToOutlookInner() As Boolean
        Get
            Dim track = LoadTrackingObject()
            Return track IsNot Nothing AndAlso track.OutlookSync
        End Get
        Set(ByVal value As Boolean)
            Dim track = LoadTrackingObject()
            If track IsNot Nothing Then track.OutlookSync = value
        End Set
    End Property

    Public Sub RegisterCoObject(ByVal coObject As IBusinessCoObject) Implements IBusinessObject.RegisterCoObject
        If coObject Is Nothing Then Return
        If _coObjects Is Nothing Then _coObjects = New List(Of IBusinessCoObject)
        If Not _coObjects.Contains(coObject) Then _coObjects.Add(coObject)
    End Sub

    Private Sub IBusinessObject_SetDirty() Implements IBusinessObject.SetDirty
        SetDirty()
    End Sub

    ''' <summary>
    ''' The co-objects (tracking record) hear of every property change.
    ''' </summary>
    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        MyBase.OnPropertyChanged(propertyName)
        If _coObjects IsNot Nothing Then
            For Each coObject In _coObjects.ToArray()
                coObject.OnPropertyChanged(propertyName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' After the object is saved its co-objects (tracking record) are saved too.
    ''' </summary>
    Public Overrides Sub SaveObject()
        MyBase.SaveObject()
        If _coObjects IsNot Nothing Then
            For Each coObject In _coObjects.ToArray()
                coObject.OnSaved()
            Next
        End If
    End Sub

#End Region

#Region " Managing "

    ''' <summary>
    ''' Set when the object is edited by the user (a form), so saving it refreshes what the user sees.
    ''' </summary>
    Public Property IsInteractive() As Boolean Implements IManageableObject.IsInteractive
        Get
            Return _isInteractive
        End Get
        Set(ByVal value As Boolean)
            _isInteractive = value
        End Set
    End Property

    Public Overridable Function CanBeDeletedNow(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason Implements IManageableObject.CanBeDeletedNow
        Return ManageDataFailureReason.Success
    End Function

    Public Overridable Function CanBeUpdatedNow(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason Implements IManageableObject.CanBeUpdatedNow
        Return ManageDataFailureReason.Success
    End Function

#End Region

#Region " Background loading "

    ''' <summary>
    ''' When False the object's loaders wait (a grid row not yet worth loading); a form or a grid sets it.
    ''' A new object is never a waiting grid row: its loaders run at once (and find its empty lists).
    ''' </summary>
    Protected Friend Overridable Property OkToDataFetch() As Boolean Implements IBusinessObject.OkToDataFetch
        Get
            Return _okToDataFetch OrElse IsNew
        End Get
        Set(ByVal value As Boolean)
            _okToDataFetch = value
        End Set
    End Property

    ''' <summary>
    ''' The id of the background jobs of the view that loaded the object.
    ''' </summary>
    Public Property Seed() As Integer Implements IBusinessObject.Seed
        Get
            Return _seed
        End Get
        Set(ByVal value As Integer)
            _seed = value
        End Set
    End Property

    ''' <summary>
    ''' A loader of Data (type X) that loads in the background for this object's id.
    ''' </summary>
    Protected Function NewAsyncLoader(Of X As {Class, ICslaTransition})(ByVal defaultValue As X, ByVal initializer As Converter(Of Guid, X)) As AsyncLoader(Of X)
        Return New AsyncLoader(Of X)(Me, defaultValue, initializer)
    End Function

    Protected Function NewAsyncLoader(Of X As {Class, ICslaTransition})(ByVal defaultValue As Converter(Of Guid, X), ByVal initializer As Converter(Of Guid, X)) As AsyncLoader(Of X)
        Return New AsyncLoader(Of X)(Me, defaultValue, initializer)
    End Function

    Private ReadOnly Property StateLock As Object
        Get
            If _stateLock Is Nothing Then Threading.Interlocked.CompareExchange(_stateLock, New Object, Nothing)
            Return _stateLock
        End Get
    End Property

    Public Sub SetAsyncLoadingState(ByVal loader As Object, ByVal state As AsyncLoadingState) Implements IBusinessObject.SetAsyncLoadingState
        If loader Is Nothing Then Return
        SyncLock StateLock
            If _pendingLoaders Is Nothing Then _pendingLoaders = New Dictionary(Of Object, AsyncLoadingState)
            If state = AsyncLoadingState.Queued OrElse state = AsyncLoadingState.Loading Then
                _pendingLoaders(loader) = state
            ElseIf _pendingLoaders.Remove(loader) OrElse state <> AsyncLoadingState.None Then
                _loadsDone += 1
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Loading (or Queued) while a loader is at work; Loaded once for each viewer after a load ended
    ''' since it last asked; None otherwise.
    ''' </summary>
    Public Function QueryAsyncLoadState(ByVal viewerId As Integer) As AsyncLoadingState Implements IBusinessObject.QueryAsyncLoadState
        SyncLock StateLock
            If _pendingLoaders IsNot Nothing AndAlso _pendingLoaders.Count > 0 Then
                Return If(_pendingLoaders.ContainsValue(AsyncLoadingState.Loading), AsyncLoadingState.Loading, AsyncLoadingState.Queued)
            End If
            If _loadsSeenByViewer Is Nothing Then _loadsSeenByViewer = New Dictionary(Of Integer, Integer)
            Dim seen As Integer = 0
            _loadsSeenByViewer.TryGetValue(viewerId, seen)
            If seen < _loadsDone Then
                _loadsSeenByViewer(viewerId) = _loadsDone
                Return AsyncLoadingState.Loaded
            End If
            Return AsyncLoadingState.None
        End SyncLock
    End Function

#End Region

End Class
