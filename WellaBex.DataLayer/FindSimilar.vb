''' <summary>
''' The IDisposable returned by MarkStartBatch lets a caller scope a batch with Using. The
''' accumulator itself is also disposable.
''' </summary>
Public Interface IBatchAccumulator
    Inherits IDisposable

    Sub DispatchBatch(ByVal noRefresh As Boolean)
    Function MarkStartBatch(ByVal noRefresh As Boolean) As IDisposable
    ReadOnly Property IsBatch() As Boolean

    ''' <summary>
    ''' Refreshes the object from the database, or queues it while a batch is open.
    ''' </summary>
    Sub Refresh(ByVal obj As IBusinessObject)

    ''' <summary>
    ''' Records that the object with this id was saved (isNew: inserted), so its cached snapshot is rebuilt.
    ''' </summary>
    Sub RegisterUpdateContact(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateAccount(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateTask(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateCampaign(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateCase(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateLead(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateSale(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateOpportunity(ByVal id As Guid, ByVal isNew As Boolean)
    Sub RegisterUpdateQuotation(ByVal id As Guid, ByVal isNew As Boolean)

End Interface

Public Interface IDbReaderOperations
    ''' <summary>
    ''' Callers pass a raw reader and use the returned wrapper in its place.
    ''' </summary>
    Function WrapSafeReader(ByVal reader As IDataReader) As IDataReader
End Interface

Public Interface IDbCacheObject

    ''' <summary>
    ''' Returns whether level of security is group-based
    ''' as opposed to profile-based
    ''' </summary>
    ''' <returns>Group (True) vs Profile (False) level of security</returns>
    Function IsGroupLevelSecurity() As Boolean

    ''' <summary>
    ''' Returns Ids of users that are members of given groups
    ''' </summary>
    ''' <param name="groupIds">Ids of Groups</param>
    ''' <returns>Array of user's Ids</returns>
    Function GetUserIdsByGroups(ByVal groupIds As IEnumerable(Of Guid)) As Guid()

    ''' <summary>
    ''' Get User supervision scope converted from the Numeric roles assignment.
    ''' </summary>
    ''' <param name="userId">user's Id</param>
    Function GetUserSupervisionScope(ByVal userId As Guid) As SupervisionScope

End Interface

Friend Delegate Sub FlushFailureEventHandler(ByVal hr As Integer, ByVal pError As IntPtr)
