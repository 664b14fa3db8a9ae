' Caches business-layer lookup data on one shared GlobalCache instance: options, named-object
' lists, users and group membership, permissions, detail field lists, and contact and account
' lists. Instance builds the object on first use, and ClearCache swaps in a fresh one, which drops
' every per-instance cache at once. Sub-objects resolve referenced tasks, activities, leads,
' accounts and contacts through layerCache under lockObj, and the FetchActive* methods ask the
' shared cache providers before loading from the store. InvalidateCache either queues objects in
' the innermost open CacheInvalidator or, when none is open, at once ejects their ids from
' layerCache and raises OnInvalidateCache.
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data
Imports WellaBex.GCF
Imports WellaBex.BizLayer

''' <summary>
''' Implements IDbCacheObject, through which group membership, supervision scope and the security
''' mode are answered; ClearCache also registers each new instance as DatabaseHelper.CacheObject.
''' </summary>
Public Class GlobalCache
    Implements IDbCacheObject

#Region "Shared Properties / Methods"

    ''' <summary>
    ''' Written only by ClearCache; the Instance getter calls ClearCache when this is still Nothing,
    ''' so the first read creates the cache.
    ''' </summary>
    Private Shared _instance As GlobalCache

#Region "Invalidate Cache Action Sync"

    ''' <summary>
    ''' Raised once per flushed batch and mode. The sender is the GlobalCache Type object, not an
    ''' instance, and the args carry the original objects array, including items that had no usable
    ''' id.
    ''' </summary>
    Public Shared Event OnInvalidateCache As EventHandler(Of InvalidateCacheEventArgs)

#Region "Cache Invalidator"

    ''' <summary>
    ''' Collects invalidations while open so they are applied together on Dispose;
    ''' InvalidateCacheLock creates it, and it is meant for a Using block. Open invalidators are
    ''' kept in order in currentInvalidators.
    ''' </summary>
    Public NotInheritable Class CacheInvalidator
        Implements IDisposable

        ''' <summary>
        ''' Objects queued per update mode in arrival order; Invalidate adds duplicates as they
        ''' come, while the merge on Dispose skips items already present.
        ''' </summary>
        Private dictObjects As New Dictionary(Of ObjectUpdateMode, List(Of Object))()
        Private disposedValue As Boolean

        ''' <summary>
        ''' Reached only from the shared InvalidateCache while lockInvalidators is held, so this
        ''' dictionary is never changed concurrently with a Dispose merge.
        ''' </summary>
        Public Sub Invalidate(ByVal obj As Object, ByVal mode As ObjectUpdateMode)
            Dim lst As New List(Of Object)
            If dictObjects.ContainsKey(mode) Then
                lst = dictObjects(mode)
            Else
                lst = New List(Of Object)
                dictObjects(mode) = lst
            End If
            lst.Add(obj)
        End Sub

        ''' <summary>
        ''' When other invalidators are still open, everything queued here is handed to the first
        ''' (oldest) remaining one and nothing is flushed; only the last invalidator to close
        ''' triggers the real invalidation. Example: A opened, then B; calls go to B; B closes and
        ''' merges into A; A closes and flushes. If A closes first instead, A's items move to B and
        ''' B flushes them.
        ''' </summary>
        Protected Sub Dispose(ByVal disposing As Boolean)
            If Not disposedValue Then
                If disposing Then
                    SyncLock lockInvalidators
                        currentInvalidators.Remove(Me)
                        If currentInvalidators.Count > 0 Then
                            Dim next_invalidator As CacheInvalidator = currentInvalidators(0)
                            ' An existing mode list receives only items it does not already
                            ' contain (List.Contains equality); a missing mode takes over this
                            ' invalidator's list object itself.
                            For Each kvp As KeyValuePair(Of ObjectUpdateMode, List(Of Object)) In dictObjects
                                If next_invalidator.dictObjects.ContainsKey(kvp.Key) Then
                                    Dim lst As List(Of Object) = next_invalidator.dictObjects(kvp.Key)
                                    For Each item As Object In kvp.Value
                                        If Not lst.Contains(item) Then
                                            lst.Add(item)
                                        End If
                                    Next
                                Else
                                    next_invalidator.dictObjects.Add(kvp.Key, kvp.Value)
                                End If
                            Next
                            ' Emptied after the handover so the flush loop below finds nothing and
                            ' the same objects are not invalidated twice.
                            dictObjects.Clear()
                        End If
                    End SyncLock
                    ' Runs outside lockInvalidators, so OnInvalidateCache handlers execute without
                    ' the lock and may open new invalidators; one flush and one event happen per
                    ' mode.
                    For Each kvp As KeyValuePair(Of ObjectUpdateMode, List(Of Object)) In dictObjects
                        InvalidateCache(kvp.Value.ToArray, kvp.Key)
                    Next
                End If
            End If
            ' Set even when disposing is False, so any second Dispose call does nothing.
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>
    ''' Stack of open invalidators: the last entry receives new invalidations, and the first entry
    ''' receives the queue of one that closes while others remain.
    ''' </summary>
    Private Shared currentInvalidators As New List(Of CacheInvalidator)
    ''' <summary>
    ''' Guards currentInvalidators and the dictObjects contents of every invalidator in it.
    ''' </summary>
    Private Shared lockInvalidators As New Object()

#End Region

    ''' <summary>
    ''' With any invalidator open, the object is only queued in the most recently opened one, and
    ''' layerCache keeps it until that batch flushes; otherwise it is flushed immediately as a
    ''' one-element array, after the lock is released.
    ''' </summary>
    Public Shared Sub InvalidateCache(ByVal obj As Object, ByVal mode As ObjectUpdateMode)
        SyncLock lockInvalidators
            If currentInvalidators.Count > 0 Then
                currentInvalidators(currentInvalidators.Count - 1).Invalidate(obj, mode)
                Return
            End If
        End SyncLock
        InvalidateCache(New Object() {obj}, mode)
    End Sub

    ''' <summary>
    ''' Each call pushes a new invalidator; until it is disposed, InvalidateCache calls are held in
    ''' it or in one opened later.
    ''' </summary>
    Public Shared Function InvalidateCacheLock() As IDisposable
        SyncLock lockInvalidators
            Dim invalidator As New CacheInvalidator
            currentInvalidators.Add(invalidator)
            Return invalidator
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns (type label, display text) for the sub-object's source: "Lead" with the lead's text,
    ''' "Opportunity" with its title, or "Order" with the sale's order number. Both parts are
    ''' Nothing for a null value, an empty source id or any other source type. The label is set but
    ''' the text stays Nothing when the fetch, which may hit the store, finds nothing.
    ''' </summary>
    Public Function GetSubObjectDescription(ByVal value As ISubObject) As KeyValuePair(Of String, String)
        Dim typeName As String = Nothing
        Dim obj As String = Nothing
        If value IsNot Nothing AndAlso Not value.SourceObjectID = Guid.Empty Then
            If value.SourceObjectTypeID = ObjectTypeID.LeadID Then
                typeName = "Lead"
                Dim leadData As Lead = FetchActiveLead(value.SourceObjectID)
                If leadData IsNot Nothing Then
                    obj = BizUtils.ToString(leadData)
                End If
            ElseIf value.SourceObjectTypeID = ObjectTypeID.OpportunityID Then
                typeName = "Opportunity"
                Dim OppData As Opportunity = FetchActiveOpportunity(value.SourceObjectID, False)
                If OppData IsNot Nothing Then
                    obj = OppData.Title
                End If
            ElseIf value.SourceObjectTypeID = ObjectTypeID.SaleID Then
                typeName = "Order"
                Dim saleData As Sale = FetchActiveSale(value.SourceObjectID, False)
                If saleData IsNot Nothing Then
                    obj = saleData.OrderNumber
                End If
            End If
        End If
        Dim kvp As New KeyValuePair(Of String, String)(typeName, obj)
        Return kvp
    End Function

    ''' <summary>
    ''' Collects the distinct non-empty ids of the IHasId items; other items are ignored for
    ''' ejection but still passed to the event. Example: {a with id X, b with id X, a string, c with
    ''' empty id} ejects only {X}, and the event receives all four items. The event is raised even
    ''' when no id was found or objects is Nothing.
    ''' </summary>
    Private Shared Sub InvalidateCache(ByVal objects() As Object, ByVal mode As ObjectUpdateMode)
        Dim lst As New HashSet(Of Guid)
        If objects IsNot Nothing Then
            For Each val As Object In objects
                Dim obj As IHasId = TryCast(val, IHasId)
                If obj IsNot Nothing Then
                    Dim id As Guid = obj.Id
                    If id <> Guid.Empty Then
                        lst.Add(id)
                    End If
                End If
            Next
        End If
        lst.Remove(Guid.Empty)
        If lst.Any Then
            ' Goes through Instance, so a cache is created first if none exists yet.
            Instance.EjectCacheByIds(lst.ToArray)
        End If
        RaiseEvent OnInvalidateCache(GetType(GlobalCache), New InvalidateCacheEventArgs(objects, mode))
    End Sub

    ''' <summary>
    ''' Removes each id from every per-type dictionary in layerCache, so an object cached under
    ''' several requesting types disappears from all of them; the list caches (named objects, users,
    ''' contacts and so on) are not touched.
    ''' </summary>
    Public Sub EjectCacheByIds(ByVal ids() As Guid)
        If ids IsNot Nothing AndAlso ids.Any Then
            SyncLock lockObj
                For Each kvp As Dictionary(Of Guid, Object) In layerCache.Values
                    For Each id As Guid In ids
                        kvp.Remove(id)
                    Next
                Next
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Looks the id up among the known lead statuses and forces the result's Id to the requested
    ''' id, so the caller gets back the id it passed even when no known status matched.
    ''' </summary>
    Public Shared Function GetLeadStatus(ByVal id As Guid) As NameWithId
        Dim name As NameWithId = ObjectTypeID.GetKnownLeadStatusID.FirstOrDefault(Function(x) x.Id = id)
        If name.Id <> id Then name.Id = id
        Return name
    End Function

    ''' <summary>
    ''' Nothing until a successful load; stays as it was when a load fails.
    ''' </summary>
    Private cacheUserDefinedFieldList As UserDefinedFieldList

    ''' <summary>
    ''' Loads only while ConnectionManager reports a connection, and swallows load errors. A failed
    ''' refresh therefore keeps the previous list, and the method returns Nothing if no load ever
    ''' succeeded.
    ''' </summary>
    Public Function GetUserDefinedFieldList(Optional ByVal refresh As Boolean = False) As UserDefinedFieldList
        If cacheUserDefinedFieldList Is Nothing OrElse refresh Then
            If ConnectionManager.IsConnection Then
                Try
                    cacheUserDefinedFieldList = UserDefinedFieldList.GetUserDefinedFieldList
                Catch
                End Try
            End If
        End If
        Return cacheUserDefinedFieldList
    End Function

    ''' <summary>
    ''' Writes the changed option into dictOptions only when options are already loaded; when they
    ''' are not, the next EnsureOptions reads the current values from the store anyway.
    ''' </summary>
    Friend Shared Sub Update(ByVal value As TOption)
        If Instance.dictOptions IsNot Nothing Then
            Instance.dictOptions(value.ID) = value.CommonData
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Nothing means "not loaded"; ResetOptions returns it to that state and EnsureOptions refills
    ''' it.
    ''' </summary>
    Private dictOptions As Dictionary(Of Guid, COptionValue)
    ''' <summary>
    ''' Formatters keyed by the object type's Guid; kept for the life of the instance, so a
    ''' formatter reflects the data at its first request.
    ''' </summary>
    Private dictFormats As New Dictionary(Of Guid, IFormatProvider)

    ''' <summary>
    ''' An unknown ID yields a new, unstored COptionValue instead of Nothing, so callers can read
    ''' fields without a null check.
    ''' </summary>
    Public Function GetOption(ByVal ID As System.Guid) As COptionValue
        EnsureOptions()
        If dictOptions.ContainsKey(ID) Then
            Return dictOptions(ID)
        End If
        Return New COptionValue
    End Function

    Public Sub ResetOptions()
        dictOptions = Nothing
    End Sub

    ''' <summary>
    ''' Loads every option in one call and keeps only each option's CommonData.
    ''' </summary>
    Private Sub EnsureOptions()
        If dictOptions Is Nothing Then
            dictOptions = New Dictionary(Of Guid, COptionValue)
            For Each kvp As KeyValuePair(Of Guid, TOption) In TOption.GetOptions(Nothing)
                dictOptions.Add(kvp.Key, kvp.Value.CommonData)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Null until first read; Coords.Supported is asked once per instance.
    ''' </summary>
    Private _coordsSupported As Boolean?
    Public ReadOnly Property CoordsSupported As Boolean
        Get
            If Not _coordsSupported.HasValue Then
                _coordsSupported = Coords.Supported
            End If
            Return _coordsSupported.Value
        End Get
    End Property

    ''' <summary>
    ''' Users are formatted from the full user list, and every other type from its named objects
    ''' including disabled ones (enabled-only False); the result is cached per type.
    ''' </summary>
    Public Function GetObjectFormatter(ByVal id As ObjectTypeID) As IFormatProvider
        Dim key As Guid = id.ToID
        If dictFormats.ContainsKey(key) Then
            Return dictFormats(key)
        Else
            Dim value As IFormatProvider
            If id = ObjectTypeID.UserID Then
                value = New BusinessObjectFormatter(GetUserListFull)
            Else
                value = New BusinessObjectFormatter(NamedObjects.GetNamedObjects(id, False))
            End If
            dictFormats.Add(key, value)
            Return value
        End If
    End Function

#Region "Cache process"

    ''' <summary>
    ''' Guards layerCache and every inner dictionary; the Fetch* methods keep it during store loads,
    ''' so other cache readers wait on those loads.
    ''' </summary>
    Private lockObj As New Object
    ''' <summary>
    ''' Outer key is the runtime type of the requesting sub-object, not of the cached object; inner
    ''' key is the referenced id. The same lead can therefore be cached separately for two different
    ''' requesting types.
    ''' </summary>
    Private layerCache As New Dictionary(Of Type, Dictionary(Of Guid, Object))

    ''' <summary>
    ''' Drops everything cached for requests from one type; the next Fetch* call for that type
    ''' reloads.
    ''' </summary>
    Public Sub DropCache(ByVal typeKey As Type)
        SyncLock lockObj
            layerCache.Remove(typeKey)
        End SyncLock
    End Sub

    ''' <summary>
    ''' True only when the bucket for src's runtime type holds an entry under src.Id; never creates
    ''' a bucket.
    ''' </summary>
    Public Function HasCachedObject(ByVal src As IHasId) As Boolean
        SyncLock lockObj
            Dim dct As Dictionary(Of Guid, Object) = GetObjCache(src.GetType, False)
            If dct IsNot Nothing Then
                Return dct.ContainsKey(src.Id)
            End If
            Return False
        End SyncLock
    End Function

    ''' <summary>
    ''' Callers must already hold lockObj. With createNew False an unknown type gives Nothing, and
    ''' with True an empty bucket is added.
    ''' </summary>
    Private Function GetObjCache(ByVal typeKey As Type, ByVal createNew As Boolean) As Dictionary(Of Guid, Object)
        If Not layerCache.ContainsKey(typeKey) Then
            If createNew Then
                Dim dict As New Dictionary(Of Guid, Object)
                layerCache(typeKey) = dict
                Return dict
            Else
                Return Nothing
            End If
        Else
            Return layerCache(typeKey)
        End If
    End Function

    ''' <summary>
    ''' Scans all buckets in dictionary order and returns the first value under id that is a T;
    ''' Nothing when none matches.
    ''' </summary>
    Public Function FindObject(Of T As Class)(ByVal id As Guid) As T
        SyncLock lockObj
            For Each kvp As Dictionary(Of Guid, Object) In layerCache.Values
                If kvp.ContainsKey(id) Then
                    Dim value As Object = kvp(id)
                    If TypeOf value Is T Then
                        Return DirectCast(value, T)
                    End If
                End If
            Next
            Return Nothing
        End SyncLock
    End Function

    ''' <summary>
    ''' Lookups are keyed by src's type and TaskID. On a miss the task comes from the provider or
    ''' the store, and when neither has it a Task.NewTaskByID stub is cached instead, so later calls
    ''' for that id get the same stub until it is ejected. An empty TaskID is cached too, and
    ''' EjectCacheByIds never removes it because empty ids are filtered out.
    ''' </summary>
    Public Function FetchTask(ByVal src As ITaskSubObject) As Task
        Dim key As Type = src.GetType
        SyncLock lockObj
            Dim id As Guid = src.TaskID
            Dim dct As Dictionary(Of Guid, Object) = GetObjCache(key, True)
            If dct.ContainsKey(id) Then
                Return CType(dct(id), Task)
            Else
                Dim obj As Task = FetchActiveTask(id, False)
                If obj Is Nothing Then
                    obj = Task.NewTaskByID(id)
                End If
                dct(id) = obj
                Return obj
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Same scheme as FetchTask for ActivityID; a missing activity is replaced by a cached
    ''' Activity.NewActivityWithID stub.
    ''' </summary>
    Public Function FetchActivity(ByVal src As IActivitySubObject) As Activity
        Dim key As Type = src.GetType
        SyncLock lockObj
            Dim id As Guid = src.ActivityID
            Dim dct As Dictionary(Of Guid, Object) = GetObjCache(key, True)
            If dct.ContainsKey(id) Then
                Return CType(dct(id), Activity)
            Else
                Dim obj As Activity = FetchActiveActivity(id, False)
                If obj Is Nothing Then
                    obj = Activity.NewActivityWithID(id)
                End If
                dct(id) = obj
                Return obj
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Same scheme for LeadID; a missing lead is replaced by a cached Lead.NewStub created in
    ''' Normal mode.
    ''' </summary>
    Public Function FetchLead(ByVal src As ILeadSubObject) As Lead
        Dim key As Type = src.GetType
        SyncLock lockObj
            Dim id As Guid = src.LeadID
            Dim dct As Dictionary(Of Guid, Object) = GetObjCache(key, True)
            If dct.ContainsKey(id) Then
                Return CType(dct(id), Lead)
            Else
                Dim obj As Lead = FetchActiveLead(id, False)
                If obj Is Nothing Then
                    obj = Lead.NewStub(id, NewObjectMode.Normal)
                End If
                dct(id) = obj
                Return obj
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Same scheme for AccountId; a missing account is replaced by a cached Account.NewStub.
    ''' </summary>
    Public Function FetchAccount(ByVal src As WellaBex.CommonData.IAccountRefObject) As Account
        Dim key As Type = src.GetType
        SyncLock lockObj
            Dim dct As Dictionary(Of Guid, Object) = GetObjCache(key, True)
            Dim id As Guid = src.AccountId
            If dct.ContainsKey(id) Then
                Return CType(dct(id), Account)
            Else
                Dim obj As Account = FetchActiveAccount(id, False)
                If obj Is Nothing Then
                    obj = Account.NewStub(id)
                End If
                dct(id) = obj
                Return obj
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Same scheme for ContactId; a missing contact is replaced by a cached Contact.NewStub.
    ''' </summary>
    Public Function FetchContact(ByVal src As WellaBex.CommonData.IContactRefObject) As Contact
        Dim key As Type = src.GetType
        SyncLock lockObj
            Dim dct As Dictionary(Of Guid, Object) = GetObjCache(key, True)
            If dct.ContainsKey(src.ContactId) Then
                Return CType(dct(src.ContactId), Contact)
            Else
                Dim obj As Contact = FetchActiveContact(src.ContactId, False)
                If obj Is Nothing Then
                    obj = Contact.NewStub(src.ContactId)
                End If
                dct(src.ContactId) = obj
                Return obj
            End If
        End SyncLock
    End Function


#End Region

    ''' <summary>
    ''' The first read, and any read after _instance is cleared, builds the cache through
    ''' ClearCache.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As GlobalCache
        Get
            If _instance Is Nothing Then
                ClearCache()
            End If
            Return _instance
        End Get
    End Property

    Private cryptoKeys As CryptoKeyCollection
    Private Shared ReadOnly OptionID_HasCryptoKeys As Guid
    ''' <summary>
    ''' Returns Nothing unless the option's ValueNumber is non-zero. Otherwise the keys are read
    ''' once through BizUtils.GetAvailableKeys and read again only when the collection or its Keys
    ''' is missing.
    ''' </summary>
    Public Function GetAvailableCryptoKeys() As CryptoKeyCollection
        Dim opt As COptionValue = GetOption(OptionID_HasCryptoKeys)
        If opt Is Nothing OrElse opt.ValueNumber.GetValueOrDefault(0) = 0 Then Return Nothing
        If cryptoKeys Is Nothing OrElse cryptoKeys.Keys Is Nothing Then
            cryptoKeys = New CryptoKeyCollection() With {.Keys = BizUtils.GetAvailableKeys()}
        End If
        Return cryptoKeys
    End Function

    ''' <summary>
    ''' Forces GetAvailableCryptoKeys to read the keys again on its next call.
    ''' </summary>
    Public Sub ResetAvailableCryptoKeys()
        cryptoKeys = Nothing
    End Sub

#Region "Object Detail Data"

    ''' <summary>
    ''' Field definitions by detail key.
    ''' </summary>
    Private dictDetailFields As New Dictionary(Of ObjectDetailDataKey, ObjectDetailField)
    ''' <summary>
    ''' Detail data keyed by the pair (parent id, detail key), so every parent has its own entry per
    ''' field.
    ''' </summary>
    Private dictDetailData As New Dictionary(Of KeyValuePair(Of Guid, ObjectDetailDataKey), ObjectDetailData)

    ''' <summary>
    ''' Returns a saved detail record for the parent and field: the cached one, the first stored
    ''' row, or a new saved record. When no field definition exists, one is created and saved before
    ''' the data record, so the new record refers to a stored field.
    ''' </summary>
    Public Function EnsureObjectDetailData(ByVal parentId As Guid, ByVal key As ObjectDetailDataKey) As ObjectDetailData
        Dim key_p As New KeyValuePair(Of Guid, ObjectDetailDataKey)(parentId, key)
        If dictDetailData.ContainsKey(key_p) Then
            Return dictDetailData(key_p)
        End If
        Dim fld As ObjectDetailField
        If dictDetailFields.ContainsKey(key) Then
            fld = dictDetailFields(key)
        Else
            fld = ObjectDetailField.GetObjectDetailField(key.FieldID)
            If fld Is Nothing Then
                fld = ObjectDetailField.NewObjectDetailField(key)
                fld.SaveObject()
                dictDetailFields.Add(key, fld)
            End If
        End If
        ' The object type's field list is needed to materialise the row read below.
        Dim fields As ObjectDetailFieldList = GetObjectDetailFieldList(key.ObjectTypeID)
        Dim dt As ObjectDetailData
        ' Only the first row for the parent and field is used; the reader is disposed when the
        ' block ends.
        Using ehdr As ExclusiveDataReader = TObjectDetailData.SelectForParent(parentId, key.FieldID)
            If ehdr.Reader.Read Then
                Using sdr As SafeDataReader = New SafeDataReader(ehdr.Reader)
                    dt = ObjectDetailData.GetObjectDetailData(sdr, fields)
                End Using
            Else
                dt = Nothing
            End If
        End Using
        If dt Is Nothing Then
            dt = ObjectDetailData.NewObjectDetailData(parentId, fld)
            dt.SaveObject()
        End If
        dictDetailData.Add(key_p, dt)
        Return dt
    End Function

#End Region

    ''' <summary>
    ''' Acts only when obj has no lead. The contact is tried first and then, if still no lead, the
    ''' account; each is fetched with store fallback and offered to SetLead. The lead source is
    ''' taken from the contact if it has one, else from the account, and is copied only when obj
    ''' still has no lead and no lead source of its own. Example: contact source S1, account source
    ''' S2, and no SetLead assigns a lead, so obj.LeadSourceID becomes S1.
    ''' </summary>
    Public Sub EnsureLeadID(Of T As {ILeadRefObject, WellaBex.CommonData.IContactRefObject, WellaBex.CommonData.IAccountRefObject})(ByVal obj As T)
        If obj.LeadID = Guid.Empty Then
            Dim spreadLeadSourceID As Guid = Guid.Empty
            If obj.ContactId <> Guid.Empty Then
                Dim ct As Contact = FetchActiveContact(obj.ContactId, False)
                If ct IsNot Nothing Then
                    obj.SetLead(ct)
                    spreadLeadSourceID = ct.LeadSourceID
                End If
            End If
            If obj.LeadID = Guid.Empty And obj.AccountId <> Guid.Empty Then
                Dim act As Account = FetchActiveAccount(obj.AccountId, False)
                If act IsNot Nothing Then
                    obj.SetLead(act)
                    If act.LeadSourceID <> Guid.Empty And spreadLeadSourceID = Guid.Empty Then
                        spreadLeadSourceID = act.LeadSourceID
                    End If
                End If
            End If
            If obj.LeadID = Guid.Empty AndAlso (obj.LeadSourceID = Guid.Empty AndAlso spreadLeadSourceID <> Guid.Empty) Then
                obj.LeadSourceID = spreadLeadSourceID
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lead sources found with the Unlinked view mode, loaded once per instance.
    ''' </summary>
    Private _unlinkedLeadSources() As NameWithId
    Public Function GetUnlinkedLeadSources() As NameWithId()
        If _unlinkedLeadSources Is Nothing Then
            _unlinkedLeadSources = Leads.GetLeads(New Leads.FindLeadsCriteria With {.LeadViewModeID = Leads.ViewModeID.Unlinked}). _
                                    Select(Of NameWithId)(Function(x) New NameWithId(x)).ToArray
        End If
        Return _unlinkedLeadSources
    End Function

    ''' <summary>
    ''' Access settings of one user, cached by user id.
    ''' </summary>
    Public Function UserPermissions(ByVal userID As Guid) As ObjectPermissions
        Return GetCachedAccess(userID, False)
    End Function

    ''' <summary>
    ''' Resolves the profile name through the session security manager service. An unknown profile
    ''' or an empty id gives empty permissions, which are not cached.
    ''' </summary>
    Public Function UserProfilePermissions(ByVal uiProfile As String) As ObjectPermissions
        Dim mgr As ISessionSecurityManager = Nothing
        GetService(Of ISessionSecurityManager)(mgr)
        Dim profile As CNamedObject = mgr.FindProfile(uiProfile)
        If profile Is Nothing OrElse profile.Id = Guid.Empty Then
            Return ObjectPermissions.CreateEmpty
        End If
        Return GetCachedAccess(profile.Id, True)
    End Function

    ''' <summary>
    ''' An empty id gives empty permissions without caching. The lock is released during the read,
    ''' so two threads can both load the same id and the later store wins. User ids and profile ids
    ''' share one dictionary keyed only by Guid.
    ''' </summary>
    Private Function GetCachedAccess(ByVal id As Guid, ByVal isProfile As Boolean) As ObjectPermissions
        If id = Guid.Empty Then
            Return ObjectPermissions.CreateEmpty
        End If
        SyncLock lockCachedProfiles
            If cachedProfiles.ContainsKey(id) Then
                Return cachedProfiles(id)
            End If
        End SyncLock
        Dim perms As ObjectPermissions
        If isProfile Then
            perms = ObjectPermissions.ReadProfilePermissions(id, True)
        Else
            perms = ObjectPermissions.ReadAccessSettings(id, False)
        End If
        SyncLock lockCachedProfiles
            cachedProfiles(id) = perms
        End SyncLock
        Return perms
    End Function

    Private cachedProfiles As New Dictionary(Of Guid, ObjectPermissions)
    Private lockCachedProfiles As New Object

    ''' <summary>
    ''' Hierarchies cached per top id, built on first request.
    ''' </summary>
    Private namedObjectsHierarchy As New Dictionary(Of Guid, HierarchyNamed(Of NamedObject))

    Public Function GetNamedObjectsAsHierarchy(ByVal topID As Guid) As HierarchyNamed(Of NamedObject)
        If namedObjectsHierarchy.ContainsKey(topID) Then
            Return namedObjectsHierarchy(topID)
        Else
            Dim value As New HierarchyNamed(Of NamedObject)(NamedObjects.GetNamedObjectsAsHierarchy(topID, True))
            namedObjectsHierarchy(topID) = value
            Return value
        End If
    End Function

    ''' <summary>
    ''' Resolves the sub-object's source id and type through the overload below.
    ''' </summary>
    Public Function GetEntityName(ByVal obj As ISubObject) As String
        Return GetEntityName(obj.SourceObjectID, obj.SourceObjectTypeID)
    End Function

    ''' <summary>
    ''' Accounts and contacts come from the cached lists, and a contact reads as "{full name}
    ''' ({account name})"; an opportunity is fetched from the store on every call. Other types, an
    ''' empty id or no match give Nothing.
    ''' </summary>
    Public Function GetEntityName(ByVal objID As Guid, ByVal typeID As ObjectTypeID) As String
        If objID <> Guid.Empty Then
            Select Case typeID
                Case WellaBex.CommonData.ObjectTypeID.AccountID
                    Dim acc As AccountInfo = Instance.GetAccountList.Find(objID)
                    If acc IsNot Nothing Then
                        Return acc.Name
                    End If
                Case WellaBex.CommonData.ObjectTypeID.ContactID
                    Dim con As ContactInfo = Instance.GetContactList.Find(objID)
                    If con IsNot Nothing Then
                        Return String.Format("{0} ({1})", con.ContactFullName, con.AccountName)
                    End If
                Case WellaBex.CommonData.ObjectTypeID.OpportunityID
                    Dim opp As Opportunity = Opportunity.GetOpportunity(objID)
                    If opp IsNot Nothing Then
                        Return opp.Title
                    End If
            End Select
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Linear search of the cached full user list; Nothing when no user has the id.
    ''' </summary>
    Public Function GetUserInfo(ByVal id As Guid) As UserInfo
        Return GetUserListFull.FirstOrDefault(Function(u) u.Id = id)
    End Function

    ''' <summary>
    ''' Loaded on the first GetTerms call and kept for the instance.
    ''' </summary>
    Private cachedTerms As Terms

    ''' <summary>
    ''' Direct user members per group id, filled by GetUserIdsByGroupInner.
    ''' </summary>
    Private userIdsByGroups As New Dictionary(Of Guid, Guid())
    ''' <summary>
    ''' Related group ids per group id, filled by GetGroupIdsByGroupInner.
    ''' </summary>
    Private groupIdsByGroups As New Dictionary(Of Guid, Guid())

    Public Function GetTerms() As Terms
        If cachedTerms Is Nothing Then
            cachedTerms = Terms.GetTerms
        End If
        Return cachedTerms
    End Function

    ''' <summary>
    ''' An empty group id maps to a zero-length array without a store query; every result, empty
    ''' ones included, is cached, so each group is queried at most once per instance.
    ''' </summary>
    Private Function GetGroupIdsByGroupInner(ByVal groupId As Guid) As Guid()
        If Not groupIdsByGroups.ContainsKey(groupId) Then
            If groupId = Guid.Empty Then
                groupIdsByGroups(groupId) = New Guid(-1) {}
            Else
                groupIdsByGroups(groupId) = RelationshipLoader.CreateForGroupMemberOfGroup(groupId).Value
            End If
        End If
        Return groupIdsByGroups(groupId)
    End Function

    ''' <summary>
    ''' Same caching as GetGroupIdsByGroupInner, for the users of one group.
    ''' </summary>
    Private Function GetUserIdsByGroupInner(ByVal groupId As Guid) As Guid()
        If Not userIdsByGroups.ContainsKey(groupId) Then
            If groupId = Guid.Empty Then
                userIdsByGroups(groupId) = New Guid(-1) {}
            Else
                userIdsByGroups(groupId) = RelationshipLoader.CreateForUsersMembersOfGroup(groupId).Value
            End If
        End If
        Return userIdsByGroups(groupId)
    End Function

    Public Function GetUserIdsByGroup(ByVal groupId As Guid) As Guid()
        Return GetUserIdsByGroups(New Guid() {groupId})
    End Function

    ''' <summary>
    ''' Nothing in gives Nothing out, and an empty input gives an empty array. The loop stops as
    ''' soon as a round adds no new id, so cycles between groups end too. Example: G1 relates to G2
    ''' and G2 to G3. Round 1 adds G2, round 2 adds G3, and round 3 adds nothing, after which the
    ''' users of G1, G2 and G3 are unioned without duplicates.
    ''' </summary>
    Public Function GetUserIdsByGroups(ByVal groupIds As IEnumerable(Of Guid)) As Guid() Implements IDbCacheObject.GetUserIdsByGroups
        If groupIds Is Nothing Then Return Nothing
        Dim hs As HashSet(Of Guid) = New HashSet(Of Guid)(groupIds)
        'read all groups deep including groups and its parents 
        While True
            Dim nextIds As New HashSet(Of Guid)
            For Each id As Guid In hs
                Dim grIds() As Guid = GetGroupIdsByGroupInner(id)
                For Each grId As Guid In grIds
                    nextIds.Add(grId)
                Next
            Next
            Dim anyNewAdded As Boolean = False
            For Each id As Guid In nextIds
                If hs.Add(id) Then
                    anyNewAdded = True
                End If
            Next
            If Not anyNewAdded Then Exit While
        End While
        'get users ids
        Dim res As New HashSet(Of Guid)
        ' Users are collected from every group reached, not only from the groups passed in.
        For Each id As Guid In hs
            Dim usIds() As Guid = GetUserIdsByGroupInner(id)
            For Each userId As Guid In usIds
                res.Add(userId)
            Next
        Next
        Return res.ToArray
    End Function

    ''' <summary>
    ''' Built on first call and kept, so a change of security mode affects only a new instance.
    ''' </summary>
    Private cachedSaleRegions(), cachedSaleRegionsEnabled() As NameWithId

    ''' <summary>
    ''' In legacy security mode regions come from SaleRegions; otherwise they are the user groups
    ''' whose SourceID equals "region" ignoring case.
    ''' </summary>
    Public Function GetSaleRegions() As NameWithId()
        If cachedSaleRegions Is Nothing Then
            If Users.UserSecurityMode = UserSecurityMode.Legacy Then
                cachedSaleRegions = SaleRegions.GetSaleRegions.Select(Function(x) New NameWithId(x)).ToArray
            Else
                cachedSaleRegions = GetNamedObjects(ObjectTypeID.UserGroupID). _
                    Where(Function(x) x.SourceID.Equals("region", StringComparison.OrdinalIgnoreCase)).Select(Function(x) New NameWithId(x)).ToArray
            End If
        End If
        Return cachedSaleRegions
    End Function

    ''' <summary>
    ''' Same selection as GetSaleRegions, limited to enabled entries.
    ''' </summary>
    Public Function GetSaleRegionsEnabled() As NameWithId()
        If cachedSaleRegionsEnabled Is Nothing Then
            If Users.UserSecurityMode = UserSecurityMode.Legacy Then
                cachedSaleRegionsEnabled = SaleRegions.GetSaleRegionsEnabled.Select(Function(x) New NameWithId(x)).ToArray
            Else
                cachedSaleRegionsEnabled = GetNamedObjectsEnabled(ObjectTypeID.UserGroupID). _
                    Where(Function(x) x.SourceID.Equals("region", StringComparison.OrdinalIgnoreCase)).Select(Function(x) New NameWithId(x)).ToArray
            End If
        End If
        Return cachedSaleRegionsEnabled
    End Function

    Private cacheUserList As UserList
    ''' <summary>
    ''' Derived from the full user list; ClearUserList resets both lists together so they do not
    ''' disagree.
    ''' </summary>
    Private cacheUserListOwned() As UserInfo

    ''' <summary>
    ''' The users whose records the current user may see as owner (ConnectionManager.GetAvailableUsers): all users
    ''' when there is no restriction. Kept for the life of the instance.
    ''' </summary>
    Public Function GetUserListOwned() As UserInfo()
        If cacheUserListOwned Is Nothing Then
            Dim available As HashSet(Of Guid) = ConnectionManager.GetAvailableUsers()
            cacheUserListOwned = GetUserListFull.Where(Function(u) available Is Nothing OrElse available.Contains(u.Id)).ToArray()
        End If
        Return cacheUserListOwned
    End Function

    ''' <summary>
    ''' The users of one sales region (GetSaleRegions); Guid.Empty gives the users of no region. In legacy security mode
    ''' the user's SalesRegionID decides, otherwise the region is a user group and its members (nested groups too) count.
    ''' </summary>
    Public Function GetSalesUsers(ByVal regionId As Guid) As IEnumerable(Of UserInfo)
        If Users.UserSecurityMode = UserSecurityMode.Legacy Then
            ' Exact match on SalesRegionID; an empty regionId returns the users whose
            ' SalesRegionID is empty.
            Return GetUserListFull.Where(Function(u) u.SalesRegionID = regionId)
        End If
        If regionId = Guid.Empty Then
            ' Collects every user in any region (nested groups included) and returns everyone
            ' else. Example: R1 has u1, R2 has u2, and the full list is {u1, u2, u3}, so the
            ' result is {u3}.
            Dim inRegions As Guid() = GetUserIdsByGroups(GetSaleRegions.Select(Function(r) r.Id))
            Return GetUserListFull.Where(Function(u) Not inRegions.Contains(u.Id))
        End If
        Dim members As Guid() = GetUserIdsByGroup(regionId)
        ' The Where is deferred: it runs when the caller enumerates, against the user list object
        ' obtained here.
        Return GetUserListFull.Where(Function(u) members.Contains(u.Id))
    End Function

    Private cacheProductInfo As New Dictionary(Of Guid, ProductInfo)

    ''' <summary>
    ''' A Nothing result is cached as well, so a missing product is not looked up again in this
    ''' instance.
    ''' </summary>
    Public Function GetProductInfo(ByVal id As Guid) As ProductInfo
        If cacheProductInfo.ContainsKey(id) Then Return cacheProductInfo(id)
        Dim info As ProductInfo = ProductInfo.GetProductInfo(id)
        cacheProductInfo(id) = info
        Return info
    End Function

    ''' <summary>
    ''' Returns an empty string, not Nothing, when obj is Nothing or has no lead source. The name
    ''' comes from the list including disabled entries, so disabled sources are still named.
    ''' </summary>
    Public Function GetLeadSourceName(ByVal obj As IHasLeadSource) As String
        If obj IsNot Nothing Then
            Dim id As Guid = obj.LeadSourceID
            If id <> Guid.Empty Then
                Return GetNamedObjects(ObjectTypeID.LeadSourceTypeID).GetName(id)
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' All named objects per type, disabled ones included.
    ''' </summary>
    Private cacheNamedObjects As New Dictionary(Of ObjectTypeID, NamedObjects)
    ''' <summary>
    ''' Only enabled named objects per type.
    ''' </summary>
    Private cacheNamedObjectsEnabled As New Dictionary(Of ObjectTypeID, NamedObjects)

    Public Function GetNamedObjects(ByVal type As ObjectTypeID) As NamedObjects
        If Not cacheNamedObjects.ContainsKey(type) Then
            Dim value As NamedObjects = NamedObjects.GetNamedObjects(type, False)
            cacheNamedObjects.Add(type, value)
            Return value
        End If
        Return cacheNamedObjects.Item(type)
    End Function

    ''' <summary>
    ''' Nothing when either the type or the id is empty; otherwise the named object with that id in
    ''' the type's full list.
    ''' </summary>
    Public Function GetNamedObject(ByVal type As WellaBex.CommonData.ObjectTypeID, ByVal id As Guid) As NamedObject
        If id <> Guid.Empty AndAlso type <> Guid.Empty Then
            Return GetNamedObjects(type).Find(id)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The default status is placed first unless it is already among the names. Example: names
    ''' {Open, Closed} and default "New" give {New, Open, Closed}; default "Open" gives {Open,
    ''' Closed}. An empty list gives just {default}.
    ''' </summary>
    Public Function GetStatuses(ByVal type As ObjectTypeID, ByVal enabledOnly As Boolean, ByVal defaultStatus As String) As String()
        Dim named As NamedObjects
        If enabledOnly Then
            named = GetNamedObjectsEnabled(type)
        Else
            named = GetNamedObjects(type)
        End If
        If named.Count > 0 Then
            Dim lst As List(Of String) = New List(Of String)(named.Select(Function(x) x.Name))
            If lst.Count > 0 Then
                If Not lst.Contains(defaultStatus) Then
                    lst.Insert(0, defaultStatus)
                End If
                Return lst.ToArray
            End If
        End If
        Return New String() {defaultStatus}
    End Function

    Public Function GetNamedObjectsEnabled(ByVal type As ObjectTypeID) As NamedObjects
        If Not cacheNamedObjectsEnabled.ContainsKey(type) Then
            Dim value As NamedObjects = NamedObjects.GetNamedObjects(type, True)
            cacheNamedObjectsEnabled.Add(type, value)
            Return value
        End If
        Return cacheNamedObjectsEnabled.Item(type)
    End Function

    ''' <summary>
    ''' Returns the first name whose country code matches; an empty code, no match or an exception
    ''' (logged) returns fallbackName.
    ''' </summary>
    Public Function GetCountryName(ByVal code As String, ByVal fallbackName As String) As String
        If Not String.IsNullOrEmpty(code) Then
            Try
                Dim res As String = GetNamedObjects(ObjectTypeID.CountryID).FindByCode(code). _
                        Select(Function(x) x.Name).FirstOrDefault()
                If Not String.IsNullOrEmpty(res) Then
                    Return res
                End If
            Catch ex As Exception
                WellaBex.GCF.LogService.Log(ex, "")
            End Try
        End If
        Return fallbackName
    End Function

    ''' <summary>
    ''' ResolveCountry(String) returns Nothing only for null or blank text, so a non-blank name
    ''' always wins, even when unmatched. The code is tried only when the name is empty, and source
    ''' itself is returned when neither resolves.
    ''' </summary>
    Public Function ResolveCountry(ByVal source As CountryInfo) As CountryInfo
        If Not String.IsNullOrEmpty(source.Name) Then
            Return If(ResolveCountry(source.Name), source)
        ElseIf Not String.IsNullOrEmpty(source.Code) Then
            Return If(ResolveCountry(source.Code), source)
        End If
        Return source
    End Function

    ''' <summary>
    ''' A name match gives the stored name and the first two characters of its code. Failing that,
    ''' the text is tried as a code, and then text starting with "UNITED STATES" (any case) maps to
    ''' the entry with code "US". Unmatched but non-blank text returns a CountryInfo holding only
    ''' the trimmed name; null or blank text returns Nothing.
    ''' </summary>
    Public Function ResolveCountry(ByVal name As String) As CountryInfo?
        If name IsNot Nothing Then
            Dim rv As New CountryInfo
            rv.Name = name.Trim
            If Not String.IsNullOrEmpty(rv.Name) Then
                Dim countries As NamedObjects = GetNamedObjects(ObjectTypeID.CountryID)
                Dim namedItem As NamedObject = countries.Find(rv.Name)
                If namedItem IsNot Nothing AndAlso Not String.IsNullOrEmpty(namedItem.Code) Then
                    rv.Code = namedItem.Code.Substring(0, 2)
                    rv.Name = namedItem.Name
                Else
                    namedItem = GetNamedObjects(ObjectTypeID.CountryID).FindByCode(rv.Name).FirstOrDefault
                    namedItem = countries.FindByCode(rv.Name).FirstOrDefault()
                    If namedItem IsNot Nothing Then
                        rv.Code = namedItem.Code.Substring(0, 2)
                        rv.Name = namedItem.Name
                    ElseIf rv.Name.StartsWith("UNITED STATES", StringComparison.CurrentCultureIgnoreCase) Then
                        namedItem = GetNamedObjects(ObjectTypeID.CountryID).FindByCode("US").FirstOrDefault
                        If namedItem IsNot Nothing Then
                            rv.Code = namedItem.Code.Substring(0, 2)
                            rv.Name = namedItem.Name
                        End If
                    End If
                End If
                Return rv
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Both loaded on first request and kept for the instance.
    ''' </summary>
    Private cacheSaleStages, cacheSaleStagesEnabled As SalesStages

    Public Function GetSaleStages() As SalesStages
        If cacheSaleStages Is Nothing Then
            cacheSaleStages = SalesStages.GetSalesStages
        End If
        Return cacheSaleStages
    End Function

    Public Function GetSaleStagesEnabled() As SalesStages
        If cacheSaleStagesEnabled Is Nothing Then
            cacheSaleStagesEnabled = SalesStages.GetSalesStagesEnabled
        End If
        Return cacheSaleStagesEnabled
    End Function

    ''' <summary>
    ''' Clears both user lists; formatters already built in dictFormats and users in dictUsers keep
    ''' the old data.
    ''' </summary>
    Public Sub ClearUserList()
        cacheUserList = Nothing
        cacheUserListOwned = Nothing
    End Sub

    ''' <summary>
    ''' Loaded once; ClearUserList forces a reload on the next call.
    ''' </summary>
    Public Function GetUserListFull() As UserList
        If cacheUserList Is Nothing Then
            cacheUserList = UserList.GetUserList
        End If
        Return cacheUserList
    End Function

    Private cacheItemGroups As ItemGroups

    Public Function GetItemGroups() As ItemGroups
        If cacheItemGroups Is Nothing Then
            cacheItemGroups = ItemGroups.GetItemGroups
        End If
        Return cacheItemGroups
    End Function

    Private cacheItems As Items

    Public Function GetItems() As Items
        If cacheItems Is Nothing Then
            cacheItems = Items.GetAllItems
        End If
        Return cacheItems
    End Function

    Private cacheProducts As Products

    Public Function GetProducts() As Products
        If cacheProducts Is Nothing Then
            cacheProducts = Products.GetProducts
        End If
        Return cacheProducts
    End Function

    Private cacheActivityTypes As ActivityTypes

    Public Function GetActivityTypes() As ActivityTypes
        If cacheActivityTypes Is Nothing Then
            cacheActivityTypes = ActivityTypes.GetActivityTypes
        End If
        Return cacheActivityTypes
    End Function

    ''' <summary>
    ''' Held separately from cacheNamedObjectsEnabled, so the two may contain separate copies of the
    ''' same lead sources.
    ''' </summary>
    Private cacheLeadSourecesEnabled As NamedObjects

    Public Function GetLeadSourcesEnabled() As NamedObjects
        If cacheLeadSourecesEnabled Is Nothing Then
            cacheLeadSourecesEnabled = NamedObjects.GetNamedObjects(ObjectTypeID.LeadSourceTypeID, True)
        End If
        Return cacheLeadSourecesEnabled
    End Function

    Private cacheLeadSoureces As NamedObjects

    Public Function GetLeadSources() As NamedObjects
        If cacheLeadSoureces Is Nothing Then
            cacheLeadSoureces = NamedObjects.GetNamedObjects(ObjectTypeID.LeadSourceTypeID, False)
        End If
        Return cacheLeadSoureces
    End Function

    Private cacheLoadingContactDetailsDatas As ContactDetailDatas

    ''' <summary>
    ''' Placeholder detail data built from the contact detail fields with the text "..loading
    ''' data..", created once and shared by every caller.
    ''' </summary>
    Public Function Loading_ContactDetailDatas() As ContactDetailDatas
        If cacheLoadingContactDetailsDatas Is Nothing Then
            cacheLoadingContactDetailsDatas = New ContactDetailDatas(GetContactDetailFieldList, "..loading data..", True)
        End If
        Return cacheLoadingContactDetailsDatas
    End Function

    ''' <summary>
    ''' Warms four caches ahead of use; each getter loads only what is not cached yet, so repeated
    ''' calls cost nothing.
    ''' </summary>
    Public Sub Initialize()
        GetContactDetailFieldList()
        GetAccountOptionsFieldList()
        GetAccountProductList()
        GetAccountTypeList()
    End Sub

    Private cacheAccountDetailFieldList As AccountDetailFieldList

    Public Function GetAccountDetailFieldList() As AccountDetailFieldList
        Return GetAccountDetailFieldList(False)
    End Function

    ''' <summary>
    ''' Shared providers of live objects set from outside; the FetchActive* methods consult them
    ''' before the store, and they survive ClearCache because they are not per instance.
    ''' </summary>
    Public Shared Property ContactCacheProvider As ICacheProviderStub(Of Contact)

    Public Shared Property AccountCacheProvider As ICacheProviderStub(Of Account)

    Public Shared Property TaskCacheProvider As ICacheProviderStub(Of Task)

    Public Shared Property OpportunityCacheProvider As ICacheProviderStub(Of Opportunity)

    Public Shared Property QuotationCacheProvider As ICacheProviderStub(Of Quotation)

    Public Shared Property SaleCacheProvider As ICacheProviderStub(Of Sale)

    Public Shared Property LeadCacheProvider As ICacheProviderStub(Of Lead)

    Public Shared Property ActivityCacheProvider As ICacheProviderStub(Of Activity)

    Public Shared Property CampaignCacheProvider As ICacheProviderStub(Of Campaign)

    Public Shared Property CaseCacheProvider As ICacheProviderStub(Of CaseGeneral)

    ''' <summary>
    ''' With a provider hit the live object is returned. With actualizeCacheOnly and no hit, obj
    ''' itself is returned when it already is a Campaign, else the campaign is loaded from the
    ''' store. Without actualizeCacheOnly, FetchActiveCampaign has already tried the store, and its
    ''' result, possibly Nothing, is returned.
    ''' </summary>
    Public Function Refetch(ByVal obj As ICampaign, ByVal actualizeCacheOnly As Boolean) As Campaign
        If obj Is Nothing Then Return Nothing
        Dim camp As Campaign = FetchActiveCampaign(obj.CampaignID, actualizeCacheOnly)
        If camp Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Campaign Then
                Return DirectCast(obj, Campaign)
            End If
            Return Campaign.GetCampaign(obj.CampaignID)
        End If
        Return camp
    End Function

    ''' <summary>
    ''' Same rule as the Campaign overload, for leads by LeadID.
    ''' </summary>
    Public Function Refetch(ByVal obj As ILeadObject, ByVal actualizeCacheOnly As Boolean) As Lead
        If obj Is Nothing Then Return Nothing
        Dim ld As Lead = FetchActiveLead(obj.LeadID, actualizeCacheOnly)
        If ld Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Lead Then
                Return DirectCast(obj, Lead)
            End If
            Return Lead.GetLead(obj.LeadID)
        End If
        Return ld
    End Function

    ''' <summary>
    ''' Same rule for contacts by ContactId.
    ''' </summary>
    Public Function Refetch(ByVal contact As IContactObject, ByVal actualizeCacheOnly As Boolean) As Contact
        If contact Is Nothing Then Return Nothing
        Dim con As Contact = FetchActiveContact(contact.ContactId, actualizeCacheOnly)
        If con Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf contact Is Contact Then
                Return DirectCast(contact, Contact)
            End If
            Return WellaBex.BusinessLayer.Contact.GetContact(contact.ContactId)
        End If
        Return con
    End Function

    ''' <summary>
    ''' Same rule for accounts by AccountId.
    ''' </summary>
    Public Function Refetch(ByVal obj As IAccountInfo, ByVal actualizeCacheOnly As Boolean) As Account
        If obj Is Nothing Then Return Nothing
        Dim act As Account = FetchActiveAccount(obj.AccountId, actualizeCacheOnly)
        If act Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Account Then
                Return DirectCast(obj, Account)
            End If
            Return Account.GetAccount(obj.AccountId)
        End If
        Return act
    End Function

    ''' <summary>
    ''' Action plans are not refreshed; the argument comes back unchanged, even Nothing.
    ''' </summary>
    Public Function Refetch(ByVal obj As ActionPlan, ByVal actualizeCacheOnly As Boolean) As ActionPlan
        Return obj
    End Function

    ''' <summary>
    ''' Same rule as the Campaign overload, for tasks by TaskID.
    ''' </summary>
    Public Function Refetch(ByVal obj As ITask, ByVal actualizeCacheOnly As Boolean) As Task
        If obj Is Nothing Then Return Nothing
        Dim tsk As Task = FetchActiveTask(obj.TaskID, actualizeCacheOnly)
        If tsk Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Task Then
                Return DirectCast(obj, Task)
            End If
            Return Task.GetTask(obj.TaskID)
        End If
        Return tsk
    End Function

    ''' <summary>
    ''' Same rule for opportunities by OpportunityID.
    ''' </summary>
    Public Function Refetch(ByVal obj As IOpportunity, ByVal actualizeCacheOnly As Boolean) As Opportunity
        If obj Is Nothing Then Return Nothing
        Dim opp As Opportunity = FetchActiveOpportunity(obj.OpportunityID, actualizeCacheOnly)
        If opp Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Opportunity Then
                Return DirectCast(obj, Opportunity)
            End If
            Return Opportunity.GetOpportunity(obj.OpportunityID)
        End If
        Return opp
    End Function

    ''' <summary>
    ''' Same rule for quotations by QuotationID.
    ''' </summary>
    Public Function Refetch(ByVal obj As IQuotation, ByVal actualizeCacheOnly As Boolean) As Quotation
        If obj Is Nothing Then Return Nothing
        Dim quo As Quotation = FetchActiveQuotation(obj.QuotationID, actualizeCacheOnly)
        If quo Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Quotation Then
                Return DirectCast(obj, Quotation)
            End If
            Return Quotation.GetQuotation(obj.QuotationID)
        End If
        Return quo
    End Function

    ''' <summary>
    ''' Same rule for sales by SaleID.
    ''' </summary>
    Public Function Refetch(ByVal obj As ISale, ByVal actualizeCacheOnly As Boolean) As Sale
        If obj Is Nothing Then Return Nothing
        Dim sl As Sale = FetchActiveSale(obj.SaleID, actualizeCacheOnly)
        If sl Is Nothing AndAlso actualizeCacheOnly Then
            If TypeOf obj Is Sale Then
                Return DirectCast(obj, Sale)
            End If
            Return WellaBex.BusinessLayer.Sale.GetSale(obj.SaleID)
        End If
        Return sl
    End Function

    ''' <summary>
    ''' Same rule for activities by ActivityID.
    ''' </summary>
    Public Function Refetch(ByVal obj As IActivity, ByVal actualizeCacheOnly As Boolean) As Activity
        If obj IsNot Nothing Then
            Dim act As Activity = FetchActiveActivity(obj.ActivityID, actualizeCacheOnly)
            If act Is Nothing AndAlso actualizeCacheOnly Then
                If TypeOf obj Is Activity Then
                    Return DirectCast(obj, Activity)
                End If
                Return Activity.GetActivity(obj.ActivityID)
            End If
            Return act
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Always allows the store load.
    ''' </summary>
    Public Function FetchActiveSale(ByVal id As Guid) As Sale
        Return FetchActiveSale(id, False)
    End Function

    Public Function FetchActiveLead(ByVal id As Guid) As Lead
        Return FetchActiveLead(id, False)
    End Function

    ''' <summary>
    ''' A provider hit wins. With actualizeCacheOnly the store is never read and a miss gives
    ''' Nothing; otherwise the lead is loaded, and any loaded object whose LeadID differs from id is
    ''' treated as not found.
    ''' </summary>
    Public Function FetchActiveLead(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Lead
        If _LeadCacheProvider IsNot Nothing Then
            Dim value As Lead = _LeadCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim ld As Lead = Lead.GetLead(id)
            If ld IsNot Nothing AndAlso ld.LeadID = id Then
                Return ld
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same provider-then-store lookup as FetchActiveLead, checked against SaleID.
    ''' </summary>
    Public Function FetchActiveSale(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Sale
        If _SaleCacheProvider IsNot Nothing Then
            Dim value As Sale = _SaleCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim sl As Sale = Sale.GetSale(id)
            If sl IsNot Nothing AndAlso sl.SaleID = id Then
                Return sl
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup, checked against ActivityID.
    ''' </summary>
    Public Function FetchActiveActivity(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Activity
        If _ActivityCacheProvider IsNot Nothing Then
            Dim value As Activity = _ActivityCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim act As Activity = Activity.GetActivity(id)
            If act IsNot Nothing AndAlso act.ActivityID = id Then
                Return act
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup, checked against AccountId.
    ''' </summary>
    Public Function FetchActiveAccount(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Account
        If _AccountCacheProvider IsNot Nothing Then
            Dim value As Account = _AccountCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim acc As Account = Account.GetAccount(id)
            If acc IsNot Nothing AndAlso acc.AccountId = id Then
                Return acc
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup, checked against TaskID.
    ''' </summary>
    Public Function FetchActiveTask(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Task
        If _TaskCacheProvider IsNot Nothing Then
            Dim value As Task = _TaskCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim tsk As Task = Task.GetTask(id)
            If tsk IsNot Nothing AndAlso tsk.TaskID = id Then
                Return tsk
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup, checked against OpportunityID.
    ''' </summary>
    Public Function FetchActiveOpportunity(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Opportunity
        If _OpportunityCacheProvider IsNot Nothing Then
            Dim value As Opportunity = _OpportunityCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim opp As Opportunity = Opportunity.GetOpportunity(id)
            If opp IsNot Nothing AndAlso opp.OpportunityID = id Then
                Return opp
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup for cases, checked against CaseID.
    ''' </summary>
    Public Function FetchActiveCase(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As CaseGeneral
        If _CaseCacheProvider IsNot Nothing Then
            Dim value As CaseGeneral = _CaseCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim caseObj As CaseGeneral = CaseGeneral.GetCase(id)
            If caseObj.CaseID = id Then
                Return caseObj
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup for campaigns, checked against CampaignID.
    ''' </summary>
    Public Function FetchActiveCampaign(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Campaign
        If _CampaignCacheProvider IsNot Nothing Then
            Dim value As Campaign = _CampaignCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim cmp As Campaign = Campaign.GetCampaign(id)
            If cmp.CampaignID = id Then
                Return cmp
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same lookup for quotations, checked against QuotationID.
    ''' </summary>
    Public Function FetchActiveQuotation(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Quotation
        If _QuotationCacheProvider IsNot Nothing Then
            Dim value As Quotation = _QuotationCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Dim quo As Quotation = Quotation.GetQuotation(id)
            If quo.QuotationID = id Then
                Return quo
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The contact is taken only from its provider (no store read), and the lead is fetched with
    ''' store fallback; Nothing when both ids are empty or nothing is found.
    ''' </summary>
    Public Function FetchActiveTaskContainer(ByVal contactID As Guid, ByVal leadID As Guid) As IContactTasksContainer
        Dim rv As IContactTasksContainer = Nothing
        If contactID <> Guid.Empty Then
            rv = FetchActiveContact(contactID, True)
        End If
        If rv Is Nothing AndAlso leadID <> Guid.Empty Then
            rv = FetchActiveLead(leadID, False)
        End If
        Return rv
    End Function

    ''' <summary>
    ''' Tries, in order: the contact list if it is already loaded (it is not loaded here), the
    ''' contact provider, a ContactInfo from the store whose id matches, then the lead with store
    ''' fallback. With emptyOnNull a total miss gives ContactInfo.Empty instead of Nothing.
    ''' </summary>
    Public Function FetchActiveContactData(ByVal contactID As Guid, ByVal leadID As Guid, ByVal emptyOnNull As Boolean) As IContactData
        Dim ct As IContactData = Nothing
        If contactID <> Guid.Empty Then
            If ContactListInitialized Then
                ct = GetContactList.GetContactInfoByID(contactID)
            End If
            If ct Is Nothing Then
                ct = FetchActiveContact(contactID, True)
                If ct Is Nothing Then
                    Dim ctInfo As ContactInfo = ContactInfo.GetContactInfo(contactID)
                    If ctInfo IsNot Nothing AndAlso ctInfo.ContactId = contactID Then
                        ct = ctInfo
                    End If
                End If
            End If
        End If
        If ct Is Nothing AndAlso leadID <> Guid.Empty Then
            ct = FetchActiveLead(leadID, False)
        End If
        If ct Is Nothing Then
            If emptyOnNull Then
                ct = ContactInfo.Empty
            End If
        End If
        Return ct
    End Function

    ''' <summary>
    ''' A provider hit wins; otherwise, unless actualizeCacheOnly, Contact.GetContactIfExists
    ''' decides the result.
    ''' </summary>
    Public Function FetchActiveContact(ByVal id As Guid, ByVal actualizeCacheOnly As Boolean) As Contact
        If _ContactCacheProvider IsNot Nothing Then
            Dim value As Contact = _ContactCacheProvider.GetObject(id)
            If value IsNot Nothing Then
                Return value
            End If
        End If
        If actualizeCacheOnly Then
            Return Nothing
        Else
            Return Contact.GetContactIfExists(id)
        End If
    End Function

    Private cacheOpportunitiesDetailFieldList As OpportunityDetailFieldList

    ''' <summary>
    ''' resetCache reloads unconditionally; otherwise the list is loaded only once.
    ''' </summary>
    Public Function GetOpportunitiesDetailFieldList(ByVal resetCache As Boolean) As OpportunityDetailFieldList
        If resetCache OrElse cacheOpportunitiesDetailFieldList Is Nothing Then
            cacheOpportunitiesDetailFieldList = WellaBex.BusinessLayer.OpportunityDetailFieldList.GetDetailFieldList
        End If
        Return cacheOpportunitiesDetailFieldList
    End Function

    ''' <summary>
    ''' Detail field lists per object type, shared by the Sale, Campaign, Case and Lead getters
    ''' below.
    ''' </summary>
    Private cacheObjectDetailFieldList As New Dictionary(Of ObjectTypeID, ObjectDetailFieldList)
    Private cacheObjectDetailFieldListLock As New Object

    ''' <summary>
    ''' The list is loaded outside the lock. If another thread stored one first, that stored list is
    ''' kept, while this call still returns its own loaded copy.
    ''' </summary>
    Public Function GetObjectDetailFieldList(ByVal objectType As ObjectTypeID) As ObjectDetailFieldList
        SyncLock cacheObjectDetailFieldListLock
            If cacheObjectDetailFieldList.ContainsKey(objectType) Then
                Return cacheObjectDetailFieldList(objectType)
            End If
        End SyncLock
        Dim res As ObjectDetailFieldList = WellaBex.BusinessLayer.ObjectDetailFieldList.GetDetailFieldList(objectType)
        SyncLock cacheObjectDetailFieldListLock
            If Not cacheObjectDetailFieldList.ContainsKey(objectType) Then
                cacheObjectDetailFieldList.Add(objectType, res)
            End If
        End SyncLock
        Return res
    End Function

    Private cacheQuotationDetailFieldList As QuotationDetailFieldList

    Public Function GetQuotationDetailFieldList(ByVal resetCache As Boolean) As QuotationDetailFieldList
        If resetCache OrElse cacheQuotationDetailFieldList Is Nothing Then
            cacheQuotationDetailFieldList = WellaBex.BusinessLayer.QuotationDetailFieldList.GetDetailFieldList
        End If
        Return cacheQuotationDetailFieldList
    End Function

    ''' <summary>
    ''' resetCache removes the cached Sale entry so GetObjectDetailFieldList reloads it; Campaign,
    ''' Case and Lead below work the same way.
    ''' </summary>
    Public Function GetSaleDetailFieldList(ByVal resetCache As Boolean) As ObjectDetailFieldList
        If resetCache Then
            SyncLock cacheObjectDetailFieldListLock
                cacheObjectDetailFieldList.Remove(ObjectTypeID.SaleID)
            End SyncLock
        End If
        Return GetObjectDetailFieldList(ObjectTypeID.SaleID)
    End Function

    Public Function GetCampaignDetailFieldList(ByVal resetCache As Boolean) As ObjectDetailFieldList
        If resetCache Then
            SyncLock cacheObjectDetailFieldListLock
                cacheObjectDetailFieldList.Remove(ObjectTypeID.CampaignID)
            End SyncLock
        End If
        Return GetObjectDetailFieldList(ObjectTypeID.CampaignID)
    End Function

    Public Function GetCaseDetailFieldList(ByVal resetCache As Boolean) As ObjectDetailFieldList
        If resetCache Then
            SyncLock cacheObjectDetailFieldListLock
                cacheObjectDetailFieldList.Remove(ObjectTypeID.CaseID)
            End SyncLock
        End If
        Return GetObjectDetailFieldList(ObjectTypeID.CaseID)
    End Function

    Public Function GetLeadDetailFieldList(ByVal resetCache As Boolean) As ObjectDetailFieldList
        If resetCache Then
            SyncLock cacheObjectDetailFieldListLock
                cacheObjectDetailFieldList.Remove(ObjectTypeID.LeadID)
            End SyncLock
        End If
        Return GetObjectDetailFieldList(ObjectTypeID.LeadID)
    End Function

    ''' <summary>
    ''' resetCache reloads; otherwise the list is loaded only once.
    ''' </summary>
    Public Function GetAccountDetailFieldList(ByVal resetCache As Boolean) As AccountDetailFieldList
        If resetCache OrElse cacheAccountDetailFieldList Is Nothing Then
            cacheAccountDetailFieldList = AccountDetailFieldList.GetDetailFieldList
        End If
        Return cacheAccountDetailFieldList
    End Function

    Private cacheContactDetailFieldList As ContactDetailFieldList

    Public Function GetContactDetailFieldList() As ContactDetailFieldList
        Return GetContactDetailFieldList(False)
    End Function

    ''' <summary>
    ''' resetCache reloads; otherwise the list is loaded only once.
    ''' </summary>
    Public Function GetContactDetailFieldList(ByVal resetCache As Boolean) As ContactDetailFieldList
        If resetCache OrElse cacheContactDetailFieldList Is Nothing Then
            cacheContactDetailFieldList = WellaBex.BusinessLayer.ContactDetailFieldList.GetDetailFieldList
        End If
        Return cacheContactDetailFieldList
    End Function

#Region "Views"

    ''' <summary>
    ''' Names of views already reported by IsLoaded.
    ''' </summary>
    Private loadedViews As New List(Of String)

    ''' <summary>
    ''' Test-and-set: the first call for a name returns False and records it, and every later call
    ''' returns True. Example: IsLoaded("A") gives False, then True on the next call.
    ''' </summary>
    Public Function IsLoaded(ByVal viewName As String) As Boolean
        If Not loadedViews.Contains(viewName) Then
            loadedViews.Add(viewName)
            Return False
        Else
            Return True
        End If
    End Function

#End Region

    ''' <summary>
    ''' Replaces the whole instance, dropping every per-instance cache, and registers the new one
    ''' with DatabaseHelper. Shared state stays: cache providers, event handlers and open
    ''' invalidators, whose queued objects are later ejected from the new instance.
    ''' </summary>
    Public Shared Sub ClearCache()
        _instance = New GlobalCache()
        DatabaseHelper.CacheObject = _instance
    End Sub

#Region "Properties"

    ''' <summary>
    ''' The list and its side dictionary are reset together; GetContactInfo relies on the dictionary
    ''' existing whenever the list does.
    ''' </summary>
    Public Sub ResetContactList()
        cacheContactList = Nothing
        cacheContactsDict = Nothing
    End Sub

    ''' <summary>
    ''' True once GetContactList has loaded the list; FetchActiveContactData uses this so it does
    ''' not trigger that load.
    ''' </summary>
    Public ReadOnly Property ContactListInitialized() As Boolean
        Get
            Return cacheContactList IsNot Nothing
        End Get
    End Property

    Private _cacheRelationshipTypes As RelationshipTypes
    ''' <summary>
    ''' Fetched once through the CSLA data portal and kept for the instance.
    ''' </summary>
    Public Function GetRelationshipTypes() As RelationshipTypes
        If _cacheRelationshipTypes Is Nothing Then
            _cacheRelationshipTypes = Csla.DataPortal.Fetch(Of RelationshipTypes)()
        End If
        Return _cacheRelationshipTypes
    End Function

    ''' <summary>
    ''' Same test as ContactListInitialized.
    ''' </summary>
    Public ReadOnly Property HasContactList() As Boolean
        Get
            Return cacheContactList IsNot Nothing
        End Get
    End Property

    Private _cacheCampaignList As Campaigns

    Public Function GetCampaignList() As Campaigns
        If _cacheCampaignList Is Nothing Then
            _cacheCampaignList = Campaigns.GetCampaigns
        End If
        Return _cacheCampaignList
    End Function

    Private cacheContactList As ContactList
    Private cacheContactsDict As Dictionary(Of Guid, ContactInfo)

    ''' <summary>
    ''' Loading the list also creates a fresh side dictionary, keeping the pair consistent.
    ''' </summary>
    Public Function GetContactList() As ContactList
        If cacheContactList Is Nothing Then
            cacheContactList = Csla.DataPortal.Fetch(Of ContactList)(Nothing)
            cacheContactsDict = New Dictionary(Of Guid, ContactInfo)
        End If
        Return cacheContactList
    End Function

    ''' <summary>
    ''' Looks in the list first, then in the side dictionary, then in the store. A missing contact
    ''' becomes ContactInfo.Empty. The result is appended to the list when the list is writable and
    ''' always recorded in the dictionary, so a repeated miss does not query the store again.
    ''' </summary>
    Public Function GetContactInfo(ByVal id As Guid) As ContactInfo
        Dim ci_list As ContactList = GetContactList()
        Dim ci As ContactInfo = ci_list.Find(id)
        If ci Is Nothing Then
            If cacheContactsDict.ContainsKey(id) Then
                Return cacheContactsDict(id)
            End If
            ci = WellaBex.BusinessLayer.ContactInfo.GetContactInfo(id)
            If ci Is Nothing Then
                ci = WellaBex.BusinessLayer.ContactInfo.Empty
            End If
            If Not ci_list.IsReadOnly Then
                ci_list.Add(ci)
            End If
            cacheContactsDict(id) = ci
        End If
        Return ci
    End Function

    ''' <summary>
    ''' Same lookup as GetContactInfo for accounts, using AccountInfo.Empty for a missing account.
    ''' </summary>
    Public Function GetAccountInfo(ByVal id As Guid) As AccountInfo
        Dim acc_list As AccountList = GetAccountList()
        Dim ci As AccountInfo = acc_list.Find(id)
        If ci Is Nothing Then
            If cacheAccountsDict.ContainsKey(id) Then
                Return cacheAccountsDict(id)
            End If
            ci = AccountInfo.GetAccountInfo(id)
            If ci Is Nothing Then
                ci = AccountInfo.Empty
            End If
            If Not acc_list.IsReadOnly Then
                acc_list.Add(ci)
            End If
            cacheAccountsDict(id) = ci
        End If
        Return ci
    End Function

    Private cacheAccountList As AccountList
    Private cacheAccountsDict As Dictionary(Of Guid, AccountInfo)

    ''' <summary>
    ''' Loading the list also creates a fresh side dictionary, as for contacts.
    ''' </summary>
    Public Function GetAccountList() As AccountList
        If cacheAccountList Is Nothing Then
            cacheAccountList = Csla.DataPortal.Fetch(Of AccountList)(Nothing)
            cacheAccountsDict = New Dictionary(Of Guid, AccountInfo)
        End If
        Return cacheAccountList
    End Function

    ''' <summary>
    ''' Resets the list and its side dictionary together.
    ''' </summary>
    Public Sub ResetAccountList()
        cacheAccountList = Nothing
        cacheAccountsDict = Nothing
    End Sub

    Private cacheAccountTypeList As AccountTypeList

    Public Function GetAccountTypeList() As AccountTypeList
        If cacheAccountTypeList Is Nothing Then
            cacheAccountTypeList = AccountTypeList.GetAccountTypeList
        End If
        Return cacheAccountTypeList
    End Function

    Private cacheContactProductList As ContactProductList
    Public Function GetContactProductList() As ContactProductList
        If cacheContactProductList Is Nothing Then
            cacheContactProductList = ContactProductList.GetContactProductList
        End If
        Return cacheContactProductList
    End Function

    Private cacheContactTypeList As ContactTypeList

    Public Function GetContactTypeList() As ContactTypeList
        If cacheContactTypeList Is Nothing Then
            cacheContactTypeList = ContactTypeList.GetContactTypeList
        End If
        Return cacheContactTypeList
    End Function
    Private cacheAccountProductList As AccountProductList

    Public Function GetAccountProductList() As AccountProductList
        If cacheAccountProductList Is Nothing Then
            cacheAccountProductList = AccountProductList.GetAccountProductList
        End If
        Return cacheAccountProductList
    End Function

    Private cacheAccountOptionFieldList As AccountOptionFieldList

    Public Function GetAccountOptionsFieldList() As AccountOptionFieldList
        If cacheAccountOptionFieldList Is Nothing Then
            cacheAccountOptionFieldList = AccountOptionFieldList.GetOptionFieldList
        End If
        Return cacheAccountOptionFieldList
    End Function

    ''' <summary>
    ''' Preloads detail and option field lists only on a foreground thread, with a local database
    ''' and an encoded server password configured, and with a live connection. Any error is
    ''' swallowed so construction itself never fails, and background-thread instances load
    ''' everything lazily instead.
    ''' </summary>
    Public Sub New()
        If Not Threading.Thread.CurrentThread.IsBackground AndAlso _
            Not String.IsNullOrEmpty(DataLayerSettings.Instance.LocalDatabase) AndAlso _
            Not String.IsNullOrEmpty(Settings.ServerPassword.Encoded) Then
            Try
                If ConnectionManager.IsConnection() Then
                    GetContactDetailFieldList()
                    GetAccountDetailFieldList()
                    GetAccountOptionsFieldList()
                    GetOpportunitiesDetailFieldList(False)
                    GetQuotationDetailFieldList(False)
                    GetSaleDetailFieldList(False)
                End If
            Catch
            End Try
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Users by id for supervision lookups; a Nothing result is cached too.
    ''' </summary>
    Private dictUsers As New Dictionary(Of Guid, User)

    ''' <summary>
    ''' Returns the user ids and group ids the user supervises, loading the user once per instance;
    ''' Nothing when the user cannot be loaded.
    ''' </summary>
    Public Function GetUserSupervisionScope(ByVal userId As Guid) As SupervisionScope Implements IDbCacheObject.GetUserSupervisionScope
        Dim usr As User
        If dictUsers.ContainsKey(userId) Then
            usr = dictUsers(userId)
        Else
            usr = User.GetUser(userId)
            dictUsers(userId) = usr
        End If
        If usr IsNot Nothing Then
            Return New SupervisionScope With {.UserIds = usr.SupervisesUserIds, .GroupIds = usr.SupervisesGroupIDs}
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Read from Users.UserSecurityMode on every call, not cached.
    ''' </summary>
    Public Function IsGroupLevelSecurity() As Boolean Implements IDbCacheObject.IsGroupLevelSecurity
        Return Users.UserSecurityMode = UserSecurityMode.GroupDriven
    End Function


End Class
