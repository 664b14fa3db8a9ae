' Exposes the synchronization library's SyncUtility through the ISyncUtility service. Each proxy
' owns one SyncUtility instance, and dataset preparation and date restoration are forwarded to it.
' The schema version and datetime coercion come from shared members instead.
Imports WellaBex.Synchronization

<DefaultService(GetType(IClassFactory(Of ISyncUtility)), isSingleton:=True)> _
Public Class SyncUtilityFactory
    Implements IClassFactory(Of ISyncUtility)
    Public Function Create() As ISyncUtility Implements IClassFactory(Of ISyncUtility).Create
        Return New SyncUtilityProxy
    End Function
End Class

Friend Class SyncUtilityProxy
    Implements ISyncUtility

    Private innerObj As New Synchronization.SyncUtility

    ''' <summary>
    ''' The origins parameter array is passed on unchanged as an array.
    ''' </summary>
    Public Sub PrepareSendDataset(ByVal ds As System.Data.DataSet, ByVal resendIds As System.Collections.Generic.HashSet(Of System.Guid), ByVal ParamArray origins() As System.Data.DataSet) Implements ISyncUtility.PrepareSendDataset
        innerObj.PrepareSendDataset(ds, resendIds, origins)
    End Sub

    Public Sub RestoreDateInfo(ByVal ds As System.Data.DataSet, ByVal checkMinDays As Integer) Implements ISyncUtility.RestoreDateInfo
        innerObj.RestoreDateInfo(ds, checkMinDays)
    End Sub

    ''' <summary>
    ''' Taken from the sync agent's shared SchemaVersion, not from the inner utility.
    ''' </summary>
    Public ReadOnly Property ClientApplicationSchemaVersion() As Integer Implements ISyncUtility.ClientApplicationSchemaVersion
        Get
            Return Synchronization.ClarityDataCacheSyncAgent.SchemaVersion
        End Get
    End Property

    Public Sub ChangeDatetimeColumnMode(ByVal ds As System.Data.DataSet) Implements ISyncUtility.ChangeDatetimeColumnMode
        Synchronization.SyncUtility.CoerceProperDateTimeMode(ds)
    End Sub
End Class
