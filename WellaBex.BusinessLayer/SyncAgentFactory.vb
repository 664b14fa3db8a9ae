' Builds the sync agent the business layer uses to synchronize a local SQL Express LocalDb cache
' with the server. SyncAgentFactory hands its shared SyncAgentParameters to a new SyncAgentProxy.
' The proxy's constructor creates the local provider, then sets per-table directions and the
' conflict policy. Assigning the LoginResult later removes tables that the server revision or the
' local data layer cannot handle. While changes are applied, typed date and numeric copies are
' filled in detail-data rows. The provider's extra TSN is committed after each progress stage
' except ApplyingChanges, and again when applying completes.
Imports WellaBex.Synchronization
Imports System.Collections.Generic
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports System.Data
Imports System.Data.SqlClient
Imports WellaBex.DAL
Imports WellaBex.CommonData
Imports System.Linq
Imports WellaBex.Wcf.ServiceContracts

''' <summary>
''' Parameters must be assigned before Create is called, because the proxy constructor reads it at
''' once, for example ServerUploadOnly in InitializeAfterInit.
''' </summary>
<DefaultService(GetType(IClassFactory(Of SyncAgent)))> _
Public Class SyncAgentFactory
    Implements IClassFactory(Of SyncAgent), IInitializer(Of SyncAgentParameters)

    ''' <summary>
    ''' Each call builds a new proxy over the same Parameters object, so a LoginResult set on one
    ''' proxy is written into that shared object.
    ''' </summary>
    Public Function Create() As SyncAgent Implements IClassFactory(Of SyncAgent).Create
        Dim res As New SyncAgentProxy(Parameters)
        Return res
    End Function

    Public Property Parameters() As SyncAgentParameters Implements IInitializer(Of SyncAgentParameters).Parameters
End Class

Friend Class SyncAgentProxy
    Inherits ClarityDataCacheSyncAgent
    Implements IInitializer(Of LoginResult), ISyncAgentProxy

    ''' <summary>
    ''' Declared WithEvents so the ApplyingChanges and ChangedApplied handlers below attach to it;
    ''' only the constructor assigns it, and only for the LocalDb factory type.
    ''' </summary>
    Private WithEvents localProviderObjExpress As ClarityDataCacheSqlExpressClientSyncProvider
    ''' <summary>
    ''' Disposed and cleared in Dispose, after the base agent's cleanup.
    ''' </summary>
    Private _ServiceHost As IDisposable

    Private _parameters As SyncAgentParameters

    Private ReadOnly Property CompressionMode() As CompressionMode
        Get
            Return _parameters.CompressionMode
        End Get
    End Property

    Private Property ServiceHost() As IDisposable
        Get
            Return _ServiceHost
        End Get
        Set(ByVal value As IDisposable)
            _ServiceHost = value
        End Set
    End Property

    ''' <summary>
    ''' The base agent is disposed first; the host is released only on explicit disposal, not during
    ''' finalization.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

        If disposing _
        AndAlso ServiceHost IsNot Nothing Then
            ServiceHost.Dispose()
            ServiceHost = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Direction is upload-only when ServerUploadOnly is set, otherwise bidirectional unless the
    ''' SyncDownloadOnly debug bit is true; any error reading that option is swallowed and leaves
    ''' the direction bidirectional.
    ''' </summary>
    Private Sub InitializeAfterInit()
        Dim direction As SyncDirection
        If _parameters.ServerUploadOnly Then
            direction = SyncDirection.UploadOnly
        Else
            direction = SyncDirection.Bidirectional
            Try
                If GCF.DebugOptions.GetBitDebugOption("SyncDownloadOnly").GetValueOrDefault(False) Then
                    direction = SyncDirection.DownloadOnly
                End If
            Catch ex As Exception
            End Try
        End If

        '  tables
        Dim dataTable As SyncTable
        ' ToArray iterates a snapshot, so removing a table inside the loop does not disturb the
        ' enumeration.
        For Each dataTable In Configuration.SyncTables.ToArray
            ' A download-only run drops and recreates each local table, while the other directions
            ' require the table to exist already.
            If direction = SyncDirection.DownloadOnly Then
                dataTable.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
            Else
                dataTable.CreationOption = TableCreationOption.UseExistingTableOrFail
            End If

            ' Tables flagged NoDownload are removed when nothing is uploaded; otherwise they
            ' become upload-only whatever the overall direction, e.g. Bidirectional overall still
            ' gives UploadOnly for such a table.
            If TypeOf dataTable Is ISyncTableProperties _
            AndAlso DirectCast(dataTable, ISyncTableProperties).NoDownload Then
                If direction = SyncDirection.DownloadOnly Then
                    Configuration.SyncTables.Remove(dataTable)
                Else
                    dataTable.SyncDirection = SyncDirection.UploadOnly
                End If
            Else
                dataTable.SyncDirection = direction
            End If
        Next

        LocalProvider = LocalProviderObj

        ' FirstSync is passed only when the provider implements IClaritySyncProvider; otherwise
        ' the flag is not set.
        Dim cp = TryCast(LocalProvider, IClaritySyncProvider)
        If cp IsNot Nothing Then
            cp.FirstSync = _parameters.FirstSync
        End If

        ' All four client/server conflict pairings resolve in favor of the client, while store
        ' errors are raised as events instead of being resolved automatically.
        ConflictResolver.ClientDeleteServerUpdateAction = ResolveAction.ClientWins
        ConflictResolver.ClientInsertServerInsertAction = ResolveAction.ClientWins
        ConflictResolver.ClientUpdateServerDeleteAction = ResolveAction.ClientWins
        ConflictResolver.ClientUpdateServerUpdateAction = ResolveAction.ClientWins

        ConflictResolver.StoreErrorAction = ResolveAction.FireEvent

        GCF.LogService.LogVerbose("Sync settings for {0}::{1}: ClientDeleteServerUpdateAction: {2}, ClientInsertServerInsertAction: {3}, ClientUpdateServerDeleteAction: {4}, ClientUpdateServerUpdateAction: {5}, StoreErrorAction: {6}", _
            Settings.ServerName, Settings.ServerDatabase, _
            ConflictResolver.ClientDeleteServerUpdateAction, ConflictResolver.ClientInsertServerInsertAction, ConflictResolver.ClientUpdateServerDeleteAction, _
            ConflictResolver.ClientUpdateServerUpdateAction, ConflictResolver.StoreErrorAction)
    End Sub

    ''' <summary>
    ''' Called from the LoginResult setter, and each Select Case is independent, so thresholds add
    ''' up: a server at revision 35 keeps attachments, relationships and, when TOrders is supported,
    ''' the order tables, but loses object features, geolocation tables, leads, cases, campaigns,
    ''' item prices and user templates.
    ''' </summary>
    Public Sub InitializeAfterLogin()
        With _parameters
            Select Case .LoginResult.Version.Revision
                Case Is < 32
                    Configuration.SyncTables.Remove(ObjectAttachments)
                Case Else
                    ' do nothing
            End Select

            Select Case .LoginResult.Version.Revision
                Case Is < 33
                    Configuration.SyncTables.Remove(Relationships)
                    Configuration.SyncTables.Remove(RelationshipTypes)
                Case Else
                    ' do nothing
            End Select

            ' Below revision 36 coordinates stay only if the server version reports
            ' OfflineCoordinates; from 36 on they are always kept.
            Select Case .LoginResult.Version.Revision
                Case Is < 36
                    If .LoginResult.Version.SupportsOption(VersionOption.OfflineCoordinates) _
                    Then
                        ' supports offline routing
                    Else
                        Configuration.SyncTables.Remove(Coords)
                    End If
                Case Else
                    ' do nothing
            End Select

            ' The order-related tables are removed together, both for servers below 34 and when
            ' the local data layer does not support orders.
            Select Case .LoginResult.Version.Revision
                Case Is < 34
                    Configuration.SyncTables.Remove(Orders)
                    Configuration.SyncTables.Remove(Options)
                    Configuration.SyncTables.Remove(DocumentItems)
                    Configuration.SyncTables.Remove(SaleRegions)
                    Configuration.SyncTables.Remove(ObjectDetailData)
                    Configuration.SyncTables.Remove(ObjectDetailFields)
                    Configuration.SyncTables.Remove(NamedObjects)
                    Configuration.SyncTables.Remove(ObjectTypes)
                    Configuration.SyncTables.Remove(ObjectPermissions)
                Case Else
                    If Not DataLayer.TOrders.Supported Then
                        Configuration.SyncTables.Remove(Orders)
                        Configuration.SyncTables.Remove(Options)
                        Configuration.SyncTables.Remove(DocumentItems)
                        Configuration.SyncTables.Remove(SaleRegions)
                        Configuration.SyncTables.Remove(ObjectDetailData)
                        Configuration.SyncTables.Remove(ObjectDetailFields)
                        Configuration.SyncTables.Remove(NamedObjects)
                        Configuration.SyncTables.Remove(ObjectTypes)
                        Configuration.SyncTables.Remove(ObjectPermissions)
                    End If
            End Select

            Select Case .LoginResult.Version.Revision
                Case Is < 38
                    Configuration.SyncTables.Remove(ObjectFeatures)
                Case Else
                    If Not DataLayer.TObjectFeature.Supported Then
                        Configuration.SyncTables.Remove(ObjectFeatures)
                    End If
            End Select

            Select Case .LoginResult.Version.Revision
                Case Is < 39
                    Configuration.SyncTables.Remove(GeoLocation)
                    Configuration.SyncTables.Remove(DocumentCoords)
                    Configuration.SyncTables.Remove(DeletedObjects)
                Case Else
                    ' do nothing
            End Select

            ' Below 44 all four tables go; from 44 each feature is checked separately, and
            ' campaign elements are removed together with campaigns.
            Select Case .LoginResult.Version.Revision
                Case Is < 44
                    Configuration.SyncTables.Remove(Leads)
                    Configuration.SyncTables.Remove(Cases)
                    Configuration.SyncTables.Remove(CampaignElements)
                    Configuration.SyncTables.Remove(Campaigns)
                Case Else
                    If Not DataLayer.TLeads.Supported Then
                        Configuration.SyncTables.Remove(Leads)
                    End If
                    If Not DataLayer.TCases.Supported Then
                        Configuration.SyncTables.Remove(Cases)
                    End If
                    If Not DataLayer.TCampaigns.Supported Then
                        Configuration.SyncTables.Remove(CampaignElements)
                        Configuration.SyncTables.Remove(Campaigns)
                    End If
            End Select

            Select Case .LoginResult.Version.Revision
                Case Is < 50
                    Configuration.SyncTables.Remove(ItemPrices)
                Case Else
                    If Not DataLayer.TItemPrice.Supported Then
                        Configuration.SyncTables.Remove(ItemPrices)
                    End If
            End Select

            Select Case .LoginResult.Version.Revision
                Case Is < 57
                    Configuration.SyncTables.Remove(UserTemplates)
                Case Else
                    If Not DataLayer.DatabaseHelper.SUPPORTS_USERTEMPLATES Then
                        Configuration.SyncTables.Remove(UserTemplates)
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Only the ClaritySqlExpressLocalDb factory type is handled; any other throws
    ''' NotSupportedException carrying the type name. Directions and conflict policy are therefore
    ''' set before any login-based pruning.
    ''' </summary>
    Public Sub New(ByVal parameters As SyncAgentParameters)
        _parameters = parameters

        Select Case DataLayer.DatabaseHelper.DbFactory.DbFactoryType
            Case DataLayer.DbFactoryType.ClaritySqlExpressLocalDb
                Dim lp As ClarityDataCacheSqlExpressClientSyncProvider = New ClarityDataCacheSqlExpressClientSyncProvider(ConnectionManager.GetLocalConnectionStringStatic(True), Settings.GetLocalDatabase().LocalDb.DbPath, True)
                localProviderObjExpress = lp
                If ConnectionManager.CustomFieldsNative Then
                    ' With native custom fields, extra tables are filled by descriptors.
                    lp.FillExtraTableMode = WellaBex.Synchronization.FillExtraTableMode.ByDescriptors
                End If

            Case Else
                Throw New NotSupportedException(DataLayer.DatabaseHelper.DbFactory.DbFactoryType.ToString)
        End Select
        LocalProvider = LocalProviderObj
        InitializeAfterInit()
    End Sub

    ''' <summary>
    ''' Throws InvalidOperationException when no provider exists; ConflictResolver behaves the same,
    ''' so InitializeAfterInit works only after the constructor has created the provider.
    ''' </summary>
    Public ReadOnly Property LocalProviderObj() As ClientSyncProvider
        Get
            If localProviderObjExpress IsNot Nothing Then
                Return localProviderObjExpress
            End If
            Throw New InvalidOperationException("No localProviderObjExpress")
        End Get
    End Property
    Public ReadOnly Property ConflictResolver() As SyncConflictResolver
        Get
            If localProviderObjExpress IsNot Nothing Then
                Return localProviderObjExpress.ConflictResolver
            End If
            Throw New InvalidOperationException("No localProviderObjExpress")
        End Get
    End Property

    ''' <summary>
    ''' Copies each string Data value of changed detail rows into a typed DateData or NumericData
    ''' column, chosen by the field's data type; returns early on a null data or definition table,
    ''' or when there are no rows.
    ''' </summary>
    Private Shared Sub UpdateStronglyTypedDetails(Of T As IDescriptorInfo)(ByVal tableData As System.Data.DataTable, ByVal tableFieldDef As System.Data.DataTable, ByVal existingFields As IEnumerable(Of T))
        If tableData Is Nothing Then
            Return
        End If
        If tableFieldDef Is Nothing Then
            Return
        End If

        If tableData.Rows.Count = 0 Then
            Return
        End If

        Dim clDateData As System.Data.DataColumn = Nothing
        ' Typed columns are added to the change table when absent, so later rows can be written
        ' into them.
        If Not tableData.Columns.Contains("DateData") Then
            clDateData = New DataColumn("DateData")
            clDateData.AllowDBNull = True
            clDateData.DataType = GetType(DateTime)
            tableData.Columns.Add(clDateData)
        Else
            clDateData = tableData.Columns("DateData")
        End If

        Dim clNumData As System.Data.DataColumn = Nothing
        If Not tableData.Columns.Contains("NumericData") Then
            clNumData = New DataColumn("NumericData")
            clNumData.AllowDBNull = True
            clNumData.DataType = GetType(Decimal)
            tableData.Columns.Add(clNumData)
        Else
            clNumData = tableData.Columns("NumericData")
        End If

        ' Maps each date or numeric field id to its target column; fields of other types get only
        ' a data-type entry and are never converted.
        Dim hsKnownFieldIds As New Dictionary(Of Guid, DataColumn)
        Dim hsKnownFieldDatatypes As New Dictionary(Of Guid, String)

        For Each r As DataRow In tableFieldDef.Rows
            If (r.RowState = DataRowState.Added) _
            OrElse (r.RowState = DataRowState.Modified) Then
                ' The field id is read from the definition table's first column.
                Dim fieldId As Guid = CType(r(0), Guid)
                Dim dataTypeName As String = CType(r("DataType"), String)

                Dim fieldInfo As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fieldId, Nothing, dataTypeName, Nothing, Nothing)
                If fieldInfo.IsDate Then
                    hsKnownFieldIds(fieldId) = clDateData
                ElseIf fieldInfo.IsNumeric Then
                    hsKnownFieldIds(fieldId) = clNumData
                End If

                hsKnownFieldDatatypes(fieldId) = dataTypeName
            End If
        Next

        ' Cached existing fields are read after the incoming definitions, so for a duplicate id
        ' the cached data type and column win.
        If existingFields IsNot Nothing Then
            For Each fi In existingFields
                Dim fieldInfo As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fi.FieldId, Nothing, fi.DataType, fi.DataFormat, Nothing)
                If fieldInfo.IsDate Then
                    hsKnownFieldIds(fi.FieldId) = clDateData
                ElseIf fieldInfo.IsNumeric Then
                    hsKnownFieldIds(fi.FieldId) = clNumData
                End If

                hsKnownFieldDatatypes(fi.FieldId) = fi.DataType
            Next
        End If

        ' Without any date or numeric field nothing is converted, though the typed columns may
        ' already have been added above.
        If hsKnownFieldIds.Count = 0 Then
            Return
        End If

        Dim clData As DataColumn = tableData.Columns("Data")
        Dim clField As DataColumn = Nothing ' should be the second column
        ' The field id column is the first Guid column from index 1 whose name ends with FieldId,
        ' ignoring case; column 0 is skipped, and if none matches no row is touched.
        For i As Integer = 1 To tableData.Columns.Count - 1
            Dim clFieldCandidate As DataColumn = tableData.Columns(i)
            If (clFieldCandidate.DataType Is GetType(Guid)) _
            AndAlso clFieldCandidate.ColumnName.EndsWith("FieldId", StringComparison.OrdinalIgnoreCase) Then
                clField = clFieldCandidate
                Exit For
            End If
        Next

        If clField IsNot Nothing Then
            ' Only added or modified rows with a non-null Data value are converted, and rows with
            ' unknown field ids are left alone.
            For Each r As DataRow In tableData.Rows
                If (r.RowState = DataRowState.Added) _
                OrElse (r.RowState = DataRowState.Modified) Then
                    If r.IsNull(clData) Then
                        ' do nothing
                    Else
                        Dim fieldId As Guid = CType(r(clField), Guid)

                        If hsKnownFieldIds.ContainsKey(fieldId) Then
                            Dim clColumn As DataColumn = hsKnownFieldIds(fieldId)
                            If clColumn Is clDateData Then
                                Dim d = UserFieldsHelper.GetObjValueDate(CType(r(clData), String))
                                ' A date that fails to parse leaves the typed column unchanged.
                                If d IsNot Nothing Then
                                    r(clColumn) = CType(d, DateTime)
                                End If
                            ElseIf clColumn Is clNumData Then
                                Dim dataTypeName As String = hsKnownFieldDatatypes(fieldId)
                                Dim n = UserFieldsHelper.GetObjValue(dataTypeName, CType(r(clData), String), fieldId)
                                ' The numeric value is stored only when the parse yields a
                                ' Decimal.
                                If TypeOf n Is Decimal Then
                                    r(clColumn) = n
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    Private Sub localProviderObjExpress_ApplyingChanges(ByVal sender As System.Object, ByVal e As Microsoft.Synchronization.Data.ApplyingChangesEventArgs) Handles localProviderObjExpress.ApplyingChanges
        OnApplyingChanges(e)
    End Sub

    ''' <summary>
    ''' Runs only when strongly typed object details are supported; a table missing from the change
    ''' set comes through as Nothing and is skipped by UpdateStronglyTypedDetails.
    ''' </summary>
    Private Sub OnApplyingChanges(ByVal e As ApplyingChangesEventArgs)
        If Not DataLayer.DatabaseHelper.StronglyTypedObjectDetailsSupported Then
            Return
        End If

        UpdateStronglyTypedDetails(e.Changes.Tables("AccountDetailData"), e.Changes.Tables("AccountDetailFields"), GlobalCache.Instance.GetAccountDetailFieldList)
        UpdateStronglyTypedDetails(e.Changes.Tables("ContactDetailData"), e.Changes.Tables("ContactDetailFields"), GlobalCache.Instance.GetContactDetailFieldList)
        UpdateStronglyTypedDetails(e.Changes.Tables("OpportunityDetailData"), e.Changes.Tables("OpportunityDetailFields"), GlobalCache.Instance.GetOpportunitiesDetailFieldList(False))
        UpdateStronglyTypedDetails(e.Changes.Tables("QuotationDetailData"), e.Changes.Tables("QuotationDetailFields"), GlobalCache.Instance.GetQuotationDetailFieldList(False))
    End Sub

    Private Sub localProviderObjExpress_ChangedApplied(ByVal sender As System.Object, ByVal e As Microsoft.Synchronization.Data.ChangesAppliedEventArgs) Handles localProviderObjExpress.ChangedApplied
    End Sub

    ''' <summary>
    ''' Setting a LoginResult stores it in the shared parameters and prunes tables right away, so a
    ''' second assignment prunes the already reduced table list again.
    ''' </summary>
    Public Property Parameters() As LoginResult Implements IInitializer(Of LoginResult).Parameters
        Get
            Return _parameters.LoginResult
        End Get
        Set(ByVal value As LoginResult)
            _parameters.LoginResult = value
            InitializeAfterLogin()
        End Set
    End Property

    ''' <summary>
    ''' After every progress stage other than ApplyingChanges, the provider's extra TSN is
    ''' committed, if a provider exists.
    ''' </summary>
    Private Sub SyncAgentProxy_SessionProgress(ByVal sender As System.Object, ByVal e As Microsoft.Synchronization.SessionProgressEventArgs) Handles MyBase.SessionProgress
        If e.SyncStage <> SyncStage.ApplyingChanges Then
            Dim p = localProviderObjExpress
            If p IsNot Nothing Then
                p.ExtraTsnCommit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the extra TSN once applying finishes, covering the stage the progress handler skips.
    ''' </summary>
    Public Sub OnApplyChangesComplete() Implements ISyncAgentProxy.OnApplyChangesComplete
        Dim p = localProviderObjExpress
        If p IsNot Nothing Then
            p.ExtraTsnCommit()
        End If
    End Sub
End Class
