' Builds the client's upload for one sync group, either as an ordinary change-tracking
' enumeration, as a packet upload, or as both. GetChanges picks the mode from CurrentSyncOptions
' and _SysOptions, then opens a transaction. Inside it, EnumerateInserts, EnumerateUpdates and
' EnumerateDeletes fill _syncContext.DataSet through UpdateSelect queries, and
' EnumerateExtraInserts then catches rows that have no change-tracking entry. When such rows are
' found, the transaction is left open in _extraTsnCreated, and ExtraTsnCommit must commit it
' before the next enumeration; GetChanges calls it first for that reason. The packet service
' writes into the same DataSet through GetPacketUploadData, so _syncContext must exist before
' LoadData runs.
Imports System.Text, System.Data, System.Data.Common, System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports Microsoft.Win32
Imports Microsoft.Synchronization.Data
Imports WellaBex.IntegrationServices
Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
    Inherits ClientSyncProvider
    Implements IClaritySyncProvider

#Region "Partial Definition"

#End Region

    ''' <summary>
    ''' Overrides and implements the base mechanics of enumerating changes for the given group and session, but 
    ''' applies the ClarityCache rules and integrates packet upload.
    ''' </summary>
    ''' <param name="groupMetadata"></param>
    ''' <param name="syncSession"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Uses Internal method ExtraTsnCommit ensure the CAPTURED ChangeTable records are committed before proceeding to 
    ''' enumerate rows NOT captured by Merge rules.
    ''' </remarks>
    Public Overrides Function GetChanges(ByVal groupMetadata As SyncGroupMetadata, ByVal syncSession As SyncSession) As Microsoft.Synchronization.Data.SyncContext
        If groupMetadata Is Nothing Then
            Throw New ArgumentNullException("groupMetadata")
        End If
        If syncSession Is Nothing Then
            Throw New ArgumentNullException("syncSession")
        End If
        ' Commits any transaction held open by the previous GetChanges, and resets that call's
        ' anchor if needed, before anything new is enumerated.
        ExtraTsnCommit()

        Dim doPacket As Boolean
        Dim doneWithEmptySessionSyncInfo As Boolean = False
        Dim currentTxSn As Long = 0
        Dim doMerge As Boolean

        ' Merge does both packet and merge, and PacketOnly does packet only. Undefined does packet
        ' and merges only when FixMissingSyncInfo is set; otherwise the _SysOptions check below
        ' decides. Any other mode merges without packets.
        With CurrentSyncOptions
            Select Case .PacketSyncMode
                Case PacketSyncModeEnum.Merge
                    doPacket = True
                    doMerge = True
                Case PacketSyncModeEnum.PacketOnly
                    doMerge = False
                    doPacket = True
                Case PacketSyncModeEnum.Undefined
                    doPacket = True
                    If .FixMissingSyncInfo Then
                        doMerge = True
                    Else
                        doMerge = False
                        doneWithEmptySessionSyncInfo = True
                    End If
                Case Else
                    doMerge = True
                    doPacket = False
            End Select
        End With

        ' A fresh context per call; GetPacketUploadData adds tables to this DataSet, so it must be
        ' assigned before LoadData below.
        Me._syncContext = New SyncContext()

        Me._syncContext.DataSet = New DataSet()
        Me._syncContext.DataSet.Locale = CultureInfo.InvariantCulture
        Me._syncContext.GroupProgress = New SyncGroupProgress(groupMetadata, DirectCast(Nothing, DataSet))
        If doPacket Then
            ' A failed service lookup is swallowed, leaving packetUploadSvc as Nothing so the
            ' fallback below applies.
            If packetUploadSvc Is Nothing Then
                Try
                    GCF.GetService(packetUploadSvc)
                Catch
                End Try
            End If

            ' With no usable packet service, the call falls back to a merge enumeration instead of
            ' uploading nothing.
            If packetUploadSvc IsNot Nothing AndAlso packetUploadSvc.Enabled Then
                packetUploadSvc.LoadData(Nothing, AddressOf GetPacketUploadData)
            Else
                doMerge = True
            End If
        End If

        ' Reached only in Undefined mode without FixMissingSyncInfo: packet-only is trusted just
        ' after a prior merge has stored the PacketBasedInitialSync option.
        If doneWithEmptySessionSyncInfo Then
            Connect()
            Using cmd = CreateTransactionCommand()
                ' When CreateSysOptions returns True, the option lookup is skipped and a merge is
                ' forced.
                If CreateSysOptions(cmd) Then
                    doMerge = True
                    GoTo believeWeNeedSyncInfoCreation
                End If

                cmd.CommandText = "Select OptionValue From _SysOptions Where OptionId='PacketBasedInitialSync'"
                ' A missing or blank option value means no earlier packet-based sync was recorded,
                ' so a merge is needed.
                If String.IsNullOrWhiteSpace(TryCast(cmd.ExecuteScalar(), String)) Then
                    doMerge = True
                End If
            End Using
BelieveWeNeedSyncInfoCreation:
        End If
        If doMerge Then

            Dim success As Boolean = False
            Connect()

            CacheColumns(groupMetadata)

            Using cmd = CreateTransactionCommand()
                ' Prepares _sysBatchTracking, which ExcludeSyncContextSql reads to skip changes
                ' created by batch-tracked versions.
                CreateBatchTracking(cmd)
            End Using

            Try


                SyncTracer.Info("----- Client Enumerating Changes to Server for Group ""{0}"" -----", groupMetadata.GroupName)

                BeginTransaction(syncSession)
                ' Only a positive transaction sequence number leads to enumeration; otherwise the
                ' new anchor is built from this value with an empty DataSet.
                currentTxSn = GetCurrentTxSn()

                If currentTxSn > 0 Then

                    If AnyEventSubscribers(EventSelectingChanges) Then
                        Dim selectingChangesEventArgs As SelectingChangesEventArgs = CreateSelectingChangesEventArgs(groupMetadata, syncSession)
                        OnSelectingChanges(selectingChangesEventArgs)
                    End If

                    EnumerateInserts(groupMetadata)

                    EnumerateUpdates(groupMetadata)


                    EnumerateDeletes(groupMetadata)


                    ' Inside this branch currentTxSn is positive, so the argument is False and
                    ' ExtraNormalSync mode is used. A positive count means rows without
                    ' change-tracking entries were touched in this transaction.
                    If EnableEnumerateExtraInserts AndAlso EnumerateExtraInserts(groupMetadata, currentTxSn <= 0) > 0 Then
                        'We found additional data.
                        Dim extraTsn As Long = GetCurrentTxSn()
                        If extraTsn = currentTxSn Then
                            'add a tracking Transaction if needed to assure that the client does not enumerate inserts on any rows which were not previously sent. We do not want to 
                            '.   lose the extra inserts, so the ideal would be to commit the extra inserts and commit changes after this.  That is not possible since 
                            '.   we would lose the consistency of the TCs with the data they traced after this insert-only transaction was committed, but any new 
                            '.   rows created after this point would be duplicated on subsequent syncs. So, rather than a no-op insert Tx, we require in GetChanges 
                            '.   that ExtraTsnCommit be called before enumerating other pending changes downloaded from the server.
                            currentTxSn += 1
                        Else
                            currentTxSn = extraTsn
                        End If
                        ' Holding the session here keeps the Finally block from ending the
                        ' transaction; ExtraTsnCommit ends it later.
                        _extraTsnCreated = syncSession
                    End If
                End If
                RemoveSystemObjects(Me._syncContext.DataSet)

                ' Example: currentTxSn 100 becomes the 8-byte anchor of
                ' BitConverter.GetBytes(100); after an extra-insert bump it would be 101.
                Me._syncContext.NewAnchor = GetAnchor(currentTxSn)
                If AnyEventSubscribers(EventChangesSelected) Then
                    Dim changesSelectedEventArgs As ChangesSelectedEventArgs = CreateChangesSelectedEventArgs(groupMetadata, syncSession)
                    OnChangesSelected(changesSelectedEventArgs)
                End If

                ' The option is written only after a merge that also ran packets, so a later
                ' Undefined-mode call can go packet-only.
                If doPacket Then
                    Using cmd = CreateTransactionCommand()
                        'Here we set the Sys Option so that for the NEXT Sync, we will find the sys option 'PacketBasedInitialSync' and do packet
                        Call CreateSysOptions(cmd)
                        cmd.CommandText = "If not Exists(select * from _SysOptions Where OptionId='PacketBasedInitialSync') Insert into _SysOptions(OptionId,OptionValue) Values('PacketBasedInitialSync','1')"
                        cmd.ExecuteNonQuery()
                    End Using
                End If


                success = True
                ' Remembered so ExtraTsnCommit can compare the anchor it handed out with the
                ' sequence number seen after the delayed commit.
                _extraTsn = currentTxSn
            Finally
                ' On failure the held session is dropped, so the transaction is ended with success
                ' False below rather than left open.
                If Not success Then
                    _extraTsnCreated = Nothing
                End If
                ' With a held session the transaction stays open and only the delayed-commit trace
                ' line is written.
                If Not ExtraTsnCreated Then
                    EndTransaction(success, syncSession)
                    SyncTracer.Info("--- End Client Enumerating Changes to Server for Group ""{0}"" ---", groupMetadata.GroupName)
                Else
                    SyncTracer.Info("--- COMMIT DELAYED End Client Enumerating Changes to Server for Group ""{0}"" ---", groupMetadata.GroupName)
                End If
            End Try
        End If
        Return Me._syncContext
    End Function


    ''' <summary>
    ''' True between a GetChanges that found extra inserts and the ExtraTsnCommit that commits them.
    ''' </summary>
    Public ReadOnly Property ExtraTsnCreated As Boolean
        Get
            Return _extraTsnCreated IsNot Nothing
        End Get
    End Property
    ''' <summary>
    ''' Sometimes (GetChanges) we need to commit the syncSession distinct from our ClaritySync Session.
    ''' We keep track some of the phantom insert/update rows because they were created after
    ''' the record has already been added to the pending queue.  After creating these pending rows,
    ''' we commit their ChangeRecords
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ExtraTsnCommit()
        'We use LoadData/Commit here because it is possible that the ChangeTable record was committed BEFORE the C# Service layer on the server
        '   had a chance to handle the lacking ChangeTable Record event (AdditionalChangesBuilt) properly. Since this record is part of a Tx,
        '   we can't affect it in the SQL world and therefore, we CHOOSE to let the service layer upload a packet for the row it missed with data
        '   arriving from this pending queue.  The behavior SHOULD be complete without resorting to a packet upload, but since it's not we try
        '   this method.
        If packetUploadSvc IsNot Nothing AndAlso packetUploadSvc.Enabled Then
            ' Commits whatever the packet service loaded, whether or not a held transaction
            ' exists.
            packetUploadSvc.LoadDataCommitted()
        End If
        If ExtraTsnCreated Then
            ' Commits the transaction GetChanges left open, then clears the holder so a second
            ' call does nothing here.
            EndTransaction(True, _extraTsnCreated)
            _extraTsnCreated = Nothing
            Dim TSN As Long = GetCurrentTxSn()
            ' Example: the held anchor was 101 but the sequence now reads 100; the context's
            ' anchor is rewritten to 100 and the mismatch is traced as an error.
            If TSN < _extraTsn Then
                _syncContext.NewAnchor = GetAnchor(TSN)
                Trace.TraceError("SYNC ANCHOR PROBLEM: GetCurrentTxSn={0}, was {1}", TSN, _extraTsn)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Table factory for the packet upload service: it puts its rows for tableName, marked for the
    ''' operation, into the upload DataSet of the current GetChanges.
    ''' </summary>
    Private Function GetPacketUploadData(ByVal tableName As String, ByVal operation As WellaBex.DataLayer.DataOperation) As DataTable
        ' Creates an empty, schema-less table on first request; the caller gets the instance owned
        ' by the DataSet, so its rows go into the upload.
        If Not Me._syncContext.DataSet.Tables.Contains(tableName) Then
            Me._syncContext.DataSet.Tables.Add(tableName)
        End If
        Return Me._syncContext.DataSet.Tables(tableName)
    End Function

    Private Overloads Shared Function GetAnchor(ByVal TxSn As Long) As SyncAnchor
        ' Stores the sequence number as the platform's 8-byte BitConverter form; ToInt64 reads it
        ' back, so 5 round-trips to 5.
        Return New SyncAnchor(BitConverter.GetBytes(TxSn))
    End Function

    Private Overloads Shared Function ToInt64(ByVal bytes() As Byte) As Int64
        ' A missing byte array counts as anchor 0, the same as a first sync.
        If bytes Is Nothing Then
            Return 0
        End If
        Return BitConverter.ToInt64(bytes, 0)
    End Function


    ''' <summary>
    ''' Returns False with no command text for updates at anchor 0, so a first sync uploads no
    ''' updates. Inserts at anchor 0 read every change since version 0. The anchor is added as a
    ''' parameter each call, so each call needs a fresh command.
    ''' </summary>
    Private Shared Function UpdateSelect(ByVal cmd As SqlCommand, ByVal tableName As String, ByVal insert As Boolean, ByVal anchorValue As Int64, ByVal keyFields As IEnumerable(Of String)) As Boolean
        If anchorValue = 0 AndAlso Not insert Then
            Return False
        End If

        cmd.Parameters.AddWithValue(paramSysAnchor, anchorValue)
        Dim firstPK As Boolean
        Dim op As String
        Dim criteria As New StringBuilder
        ' Joins the table to its change-tracking rows since the anchor. For keys A and B it yields
        ' t.A=c.A and t.B=c.B, with each name formatted by FormatDatabaseObjectName.
        criteria.Append("select t.* from %t% t inner join changetable(CHANGES %t%,%p%) as c on ".Replace("%t%", tableName).Replace("%p%", paramSysAnchor))
        firstPK = True
        For Each keyField In keyFields
            Dim keyName As String = FormatDatabaseObjectName(keyField)
            If firstPK Then
                firstPK = False
            Else
                criteria.Append(" and ")
            End If
            criteria.AppendFormat("t.{0}=c.{0}", keyName)
        Next
        If insert Then
            op = "I"
        Else
            op = "U"
        End If
        ' The operation letter is substituted before AppendFormat, so the {0} that remains takes
        ' the exclusion filter.
        criteria.AppendFormat(" where c.SYS_CHANGE_OPERATION='%op%' and {0}".Replace("%op%", op), ExcludeSyncContextSql)
        cmd.CommandText = criteria.ToString
        Return True
    End Function

    Private Shared ReadOnly Property ExcludeSyncContextSql As String
        Get
            ' Drops changes made under either of the two sync contexts, and changes whose creation
            ' version is listed in _sysBatchTracking, so rows written by the sync itself are not
            ' sent back.
            Return Format("(SYS_CHANGE_CONTEXT IS NULL OR (SYS_CHANGE_CONTEXT<>{0} And SYS_CHANGE_CONTEXT<>{1})) and not sys_change_creation_version in (select id from _sysBatchTracking)", SYNC_CONTEXT_SYNCAPPLYINTERNAL_CAST, SYNC_CONTEXT_NORMTRIGGER_CAST)
        End Get
    End Property

    Private Shared Function Format(ByVal fmt As String, ByVal ParamArray pars() As Object) As String
        Return String.Format(CultureInfo.InvariantCulture, fmt, pars)
    End Function


    Private Function EnumerateExtraInserts(ByVal groupMetadata As SyncGroupMetadata, ByVal initialSync As Boolean) As Integer
        Dim mode As InsertMode
        ' An initial sync only touches missed rows so they get change-tracking entries; a normal
        ' sync also uploads them.
        If initialSync Then
            mode = InsertMode.ExtraInitialSync
        Else
            mode = InsertMode.ExtraNormalSync
        End If

        Return EnumerateInsertsInner(groupMetadata, mode)
    End Function

    Private Sub EnumerateInserts(ByVal groupMetadata As SyncGroupMetadata)
        EnumerateInsertsInner(groupMetadata, InsertMode.Normal)
    End Sub

    Private Shared Function GetAnchorValue(ByVal anchor As SyncAnchor) As Int64
        Try
            ' A null anchor, a null-valued anchor, or any conversion error all give 0, which
            ' UpdateSelect treats as never sent.
            If anchor IsNot Nothing AndAlso Not anchor.IsNull Then
                Return ToInt64(anchor.Anchor)
            End If
        Catch
        End Try
        Return 0
    End Function

    Private Function EnumerateInsertsInner(ByVal groupMetadata As SyncGroupMetadata, ByVal modeExtra As InsertMode) As Integer
        Dim tx_fixExtra_maxDays As Integer = 1 'If we are in TX fix mode, only enumarate the last N days worth of data (relative to runtime)
        ' Registry settings decide the look-back window. With no key it stays 1 day. With
        ' FixMissingSyncInfo nonzero it becomes 30, or FixDays when that is positive; a missing
        ' FixDays converts to 0 and keeps 30.
        If modeExtra <> InsertMode.Normal Then
            Dim useFix As Boolean = False
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
                If regKey IsNot Nothing Then
                    Try
                        useFix = Not Convert.ToInt32(regKey.GetValue("FixMissingSyncInfo"), CultureInfo.InvariantCulture) = 0
                    Catch
                    End Try
                    If useFix Then

                        tx_fixExtra_maxDays = 30
                        Try
                            Dim days As Integer = Convert.ToInt32(regKey.GetValue("FixDays"), CultureInfo.InvariantCulture)
                            If days > 0 Then tx_fixExtra_maxDays = days
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End Using
            SyncTracer.Info(1, "----- EnumerateInsertsInner run for {0} days-----", tx_fixExtra_maxDays)
        End If

        ' Extra rows keep rows already merged by the normal passes, so they do not overwrite a
        ' newer copy of the same row.
        Dim conflictHandling As HandleConflict
        If modeExtra = InsertMode.Normal Then
            conflictHandling = HandleConflict.UseNewRow
        Else
            conflictHandling = HandleConflict.KeepExistingRow
        End If
        Dim syncTableMetadata As SyncTableMetadata
        Dim syncProgress As SyncTableProgress = Nothing
        Dim totalChangesCount As Integer = 0
        For Each syncTableMetadata In groupMetadata.TablesMetadata
            Dim changesCount As Integer = 0
            Dim tableName As String = syncTableMetadata.TableName
            Try
                ' Checked before each table, so one table may push the total past 2000. Example:
                ' counts 1500 then 900 give 2400, and the third table is skipped.
                If modeExtra = InsertMode.ExtraNormalSync AndAlso totalChangesCount > 2000 Then
                    Exit For
                End If
                ' Loads _rowKeyColumnsCache for this table, which the key joins and the trace
                ' below read.
                SetCurrentTableInfo(tableName)
                Dim fixSelect As String = ""
                Dim execFix As String = ""

                If modeExtra <> InsertMode.Normal Then 'modeExtra is not NORMAL
                    Dim pksInner As New StringBuilder
                    Dim pksOuter As New StringBuilder
                    Dim keyIndex As Integer
                    For keyIndex = 0 To Me._rowKeyColumnsCache.Length - 1
                        If keyIndex > 0 Then
                            pksOuter.Append(" And ")
                        End If
                        ' Joins on every key column, but the null test uses only the first key,
                        ' because a row with no change-tracking entry has all joined columns null.
                        pksOuter.Append(" t.[%f%]=c.[%f%]".Replace("%f%", Me._rowKeyColumnsCache(keyIndex)))
                    Next
                    Dim fixExtra As String = (" from [%t%] t" &
                                        " left join changetable(changes [%t%],0) c on ").Replace("%t%", tableName) & pksOuter.ToString & " where c.[%f%] is null and t.LastEditDate>DateAdd(D,-%d%,GetUtcDate())"
                    fixExtra = fixExtra.Replace("%f%", Me._rowKeyColumnsCache(0)).Replace("%d%", tx_fixExtra_maxDays.ToString(CultureInfo.InvariantCulture))
                    ' The same filter as an update that writes LastEditDate back unchanged, which
                    ' gives each matched row a change-tracking entry inside this transaction.
                    execFix = "update t set t.LastEditDate=LastEditDate" & fixExtra
                    fixSelect = "select t.*" & fixExtra
                End If
                syncProgress = Nothing
                SyncTracer.Info("")
                SyncTracer.Info(1, "----- Enumerating Inserts for Table {0} -----", tableName)
                syncProgress = Me._syncContext.GroupProgress.FindTableProgress(syncTableMetadata.TableName)
                Using dataTable As New DataTable
                    dataTable.TableName = syncTableMetadata.TableName
                    Using cmd = CreateTransactionCommand()
                        Dim cmdSelInsertsHasInfo As Boolean
                        If modeExtra <> InsertMode.Normal Then
                            cmd.CommandText = fixSelect
                            SyncTracer.Verbose(fixSelect)
                            cmdSelInsertsHasInfo = True
                        Else
                            cmdSelInsertsHasInfo = UpdateSelect(cmd, tableName, True,
                                                 GetAnchorValue(syncTableMetadata.LastSentAnchor),
                                                 Me._rowKeyColumnsCache)
                        End If

                        If cmdSelInsertsHasInfo Then
                            TraceCommandAndParameters(cmd)
                            Using adapter As New SqlDataAdapter(cmd)
                                ' Lets Fill create the columns from the query result, since the
                                ' new DataTable starts without a schema.
                                adapter.MissingSchemaAction = MissingSchemaAction.Add
                                adapter.Fill(dataTable)
                            End Using 'adapter
                        End If

                        changesCount = dataTable.Rows.Count
                        totalChangesCount += changesCount

                        If changesCount > 0 Then
                            ' ExtraInitialSync rows are only counted and touched by the update
                            ' below; they are not added to the upload.
                            If modeExtra <> InsertMode.ExtraInitialSync Then
                                For Each dataRow As DataRow In dataTable.Rows
                                    ' Marks the fetched rows as inserts, since Fill leaves them
                                    ' unchanged.
                                    dataRow.SetAdded()
                                Next

                                If modeExtra = InsertMode.ExtraNormalSync Then
                                    Trace.TraceWarning("PHANTOM DATA DETECTED: table {0}, {1:#,##0} records did not have ChangeTable data", tableName, changesCount)
                                    Dim sb As New StringBuilder
                                    Using sr As New StringWriter(sb)
                                        dataTable.WriteXml(sr, XmlWriteMode.DiffGram)
                                    End Using
                                    Trace.TraceWarning(sb.ToString)

                                    ' Sends a notification through the log service so missed-row
                                    ' uploads are reported.
                                    GCF.LogService.Notify(New Exception(String.Format("Uploading {0:#,##0} previously missed records for {1}. Log files contain further details.", changesCount, tableName)), "Catch-up upload")
                                End If
                                MergeResult(dataTable, tableName, conflictHandling)
                            End If
                        End If

                        TraceRowLevelInformation(cmd, dataTable, "Insert")
                    End Using 'cmd


                    If modeExtra <> InsertMode.Normal Then
                        If changesCount > 0 Then
                            Using cmdUpdate = CreateTransactionCommand()
                                cmdUpdate.CommandText = execFix
                                SyncTracer.Verbose(execFix)

                                Dim addedCount As Integer = cmdUpdate.ExecuteNonQuery()
                                If modeExtra <> InsertMode.ExtraInitialSync Then
                                    ' The update may touch a different number of rows than were
                                    ' selected. Example: 10 selected and 8 updated lowers the
                                    ' total by 2, sets changesCount to 8, and traces 10 missing
                                    ' and 8 updated.
                                    If addedCount <> changesCount Then
                                        totalChangesCount += (-changesCount + addedCount)
                                        Dim diff As Integer = changesCount - addedCount
                                        changesCount = addedCount
                                        Trace.TraceError("PHANTOM DATA FIX MISMATCH: table {0}, {1:#,##0} records did not have ChangeTable data, {2:#,##0} updated", tableName, diff + addedCount, addedCount)
                                    End If
                                End If
                            End Using
                        End If
                    End If

                    ' The normal pass resets the table's insert count; extra passes add to it, so
                    ' the reported figure covers both.
                    If InsertMode.Normal = modeExtra Then
                        syncProgress.Inserts = 0
                    End If
                    If modeExtra <> InsertMode.ExtraInitialSync Then
                        syncProgress.Inserts += changesCount
                        If AnyEventSubscribers(EventSyncProgress) Then
                            syncProgress.DataTable = dataTable
                            Dim syncProgressEventArgs As SyncProgressEventArgs = CreateSyncProgressEventArgs(syncTableMetadata, syncProgress, groupMetadata, Microsoft.Synchronization.SyncStage.GettingInserts)
                            OnSyncProgress(syncProgressEventArgs)
                            syncProgress.DataTable = Nothing
                        End If
                    End If
                End Using 'dataTable
            Catch ex As SqlException
                ' SQL errors propagate unchanged, so GetChanges ends the transaction
                ' unsuccessfully; the Finally still traces the table's count.
                Throw
            Finally
                syncProgress = Nothing
                SyncTracer.Info(2, "Changes Enumerated: {0}", changesCount)
                SyncTracer.Info(1, "--- End Enumerating Inserts for Table {0} ---", tableName)
            End Try
        Next syncTableMetadata

        Return totalChangesCount
    End Function

    Friend Sub TraceRowLevelInformation(ByVal cmd As SqlCommand, ByVal dataTable As DataTable, ByVal action As String)
        ' Does nothing unless verbose tracing is on, so ordinary runs skip the per-row loop.
        If SyncTracer.IsVerboseEnabled() Then
            Dim tableInfoSet As Boolean = False
            ' When no table is current, loads the key columns for this table and clears them again
            ' afterwards, leaving the shared state as found.
            If Me._rowKeyColumnsCache Is Nothing Then
                tableInfoSet = True
                SetCurrentTableInfo(dataTable.TableName)
            End If
            Dim rowIndex As Integer = 0
            Do While Me._rowKeyColumnsCache IsNot Nothing AndAlso rowIndex < dataTable.Rows.Count
                Dim dataRow As DataRow = dataTable.Rows(rowIndex)
                Dim pkText As String = ""
                For keyIndex As Integer = 0 To Me._rowKeyColumnsCache.Length - 1
                    ' Builds pairs such as "Id = 7 " for each key column, in cache order.
                    pkText = String.Concat(pkText, Me._rowKeyColumnsCache(keyIndex), " = ", dataRow(Me._rowKeyColumnsCache(keyIndex)), " ")
                Next
                SyncTracer.Verbose(2, "{0} for row with PK: {1}", action, pkText)
                rowIndex += 1
            Loop
            If Me._rowKeyColumnsCache IsNot Nothing Then
                If tableInfoSet Then
                    SetCurrentTableInfo(Nothing)
                End If
            End If
        End If
    End Sub


    Private Sub EnumerateUpdates(ByVal groupMetadata As SyncGroupMetadata)
        Dim syncTableMetadata As SyncTableMetadata
        Dim syncProgress As SyncTableProgress = Nothing
        For Each syncTableMetadata In groupMetadata.TablesMetadata
            Dim changesCount As Integer = 0
            Dim tableName As String = syncTableMetadata.TableName
            Try
                SetCurrentTableInfo(tableName)
                syncProgress = Nothing
                SyncTracer.Info("")
                SyncTracer.Info(1, "----- Enumerating Updates for Table {0} -----", tableName)
                syncProgress = Me._syncContext.GroupProgress.FindTableProgress(syncTableMetadata.TableName)

                Using dataTable As New DataTable
                    Using cmd = CreateTransactionCommand()
                        ' Uses the same change-tracking join as inserts, with operation U; at
                        ' anchor 0 nothing is fetched.
                        Dim cmdSelUpdatesHasInfo As Boolean = UpdateSelect(cmd, tableName, False, GetAnchorValue(syncTableMetadata.LastSentAnchor), Me._rowKeyColumnsCache)
                        If cmdSelUpdatesHasInfo Then

                            TraceCommandAndParameters(cmd)
                            Using adapter As New SqlDataAdapter(cmd)
                                adapter.MissingSchemaAction = MissingSchemaAction.Add
                                adapter.Fill(dataTable)
                            End Using ' adapter
                        End If
                        changesCount = dataTable.Rows.Count
                        If changesCount > 0 Then
                            For Each dataRow As DataRow In dataTable.Rows
                                ' Marks the rows as modified so the upload treats them as updates,
                                ' not inserts.
                                dataRow.SetModified()
                            Next
                            MergeResult(dataTable, tableName, HandleConflict.UseNewRow)
                        End If

                        TraceRowLevelInformation(cmd, dataTable, "Update")
                    End Using 'cmd


                    ' Assigned rather than added, because updates have a single pass per table.
                    syncProgress.Updates = changesCount
                    If AnyEventSubscribers(EventSyncProgress) Then
                        syncProgress.DataTable = dataTable
                        Dim syncProgressEventArgs As SyncProgressEventArgs = CreateSyncProgressEventArgs(syncTableMetadata, syncProgress, groupMetadata, Microsoft.Synchronization.SyncStage.GettingUpdates)
                        OnSyncProgress(syncProgressEventArgs)
                        syncProgress.DataTable = Nothing
                    End If
                End Using 'using datatable
            Catch ex As SqlException
                Throw
            Finally
                syncProgress = Nothing
                SyncTracer.Info(2, "Changes Enumerated: {0}", changesCount)
                SyncTracer.Info(1, "--- End Enumerating Updates for Table {0} ---", tableName)
            End Try
        Next syncTableMetadata
    End Sub

End Class
