' Applies a batch of server changes to the local SQL client store inside one sync transaction.
' First it deletes rows table by table in reverse metadata order. In FillIfExists mode it then
' reads incoming field-definition tables and creates or alters "_Ext" extension tables to match.
' Next it runs upserts in forward order, with a second upsert pass into each base table's "_Ext"
' table. Finally it stores the new received anchor and raises the applied event. Alongside this,
' helpers build SyncConflict objects through non-public framework methods, strip "__sys" columns,
' release per-table commands and record statistics phases.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization

Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports WellaBex.IntegrationServices

Imports System.Globalization

Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
    Inherits ClientSyncProvider
    Implements IClaritySyncProvider


#Region "Fields"   ' #####################################################################################

#Region "Events" ' *******************************************

#End Region 'Events

#End Region 'Fields

#Region "Functions"   ' ###############################################################################
#Region "Private/Friend" ' ************************************************************************

    ''' <summary>
    ''' Builds a conflict that always holds the server row and, when FillClientTableOnConflict is
    ''' set, also the matching local row. The local row is read with the select command prepared for
    ''' the current table. AddServerRow and AddClientRow are non-public SyncConflict methods reached
    ''' by reflection, so they must exist with a single DataRow parameter; otherwise GetMethod
    ''' returns Nothing and the Invoke call throws.
    ''' </summary>
    Private Function ProcessConflict(tableMetadata As SyncTableMetadata, serverRow As DataRow) As SyncConflict
        Dim conflict As New SyncConflict()
        conflict.GetType().GetMethod("AddServerRow", BindingFlags.Instance Or BindingFlags.InvokeMethod Or BindingFlags.NonPublic).Invoke(conflict, New Object() {serverRow})
        If (Me._sqlSelectCommand IsNot Nothing) Then
            With Me._sqlSelectCommand
                ' Every parameter is reset to DBNull first, so a key value left over from the
                ' previous conflict row can never narrow this lookup.
                For Each p As SqlParameter In Me._sqlSelectCommand.Parameters
                    p.Value = DBNull.Value
                Next
                '
                For Each prmColumn In Me._rowKeyColumnsCache
                    Dim prmName As String = ParameterNameOf(prmColumn)
                    If serverRow.Table.Columns.Contains(prmColumn) Then
                        With .Parameters(prmName)
                            ' The raw server value is converted to match the parameter's SqlDbType
                            ' before it is bound.
                            .Value = GetMappedValue(.SqlDbType, serverRow(serverRow.Table.Columns(prmColumn)))
                        End With
                    End If
                Next
                If FillClientTableOnConflict Then
                    Using da As New SqlDataAdapter(Me._sqlSelectCommand)
                        Using dt As New DataTable()
                            dt.TableName = tableMetadata.TableName
                            ' An invariant locale keeps formatting and comparisons in the filled
                            ' table independent of the machine culture.
                            dt.Locale = Globalization.CultureInfo.InvariantCulture
                            ' Fill returns the number of rows read. When it is zero, the conflict
                            ' keeps only the server row. When several rows match, only the first
                            ' one is attached.
                            If da.Fill(dt) > 0 Then
                                ' Internal "__sys" columns are removed before the client row is
                                ' attached, so the conflict shows only data columns.
                                RemoveSystemObjects(dt)
                                conflict.GetType().GetMethod("AddClientRow", BindingFlags.Instance Or BindingFlags.InvokeMethod Or BindingFlags.NonPublic) _
                                  .Invoke(conflict, New Object() {dt.Rows(0)})
                            End If
                        End Using
                    End Using
                End If
            End With
        End If
        Return conflict
    End Function


    ''' <summary>
    ''' Applies the single-table overload to each table in the set.
    ''' </summary>
    Private Shared Sub RemoveSystemObjects(ds As DataSet)
        For Each dt As DataTable In ds.Tables
            RemoveSystemObjects(dt)
        Next
    End Sub


    Friend Shared Sub RemoveSystemObjects(dataTable As DataTable)
        For I = 0 To dataTable.Columns.Count - 1
            If I >= dataTable.Columns.Count Then Exit For
            Dim column = dataTable.Columns(I)
            If column.ColumnName.StartsWith("__sys", StringComparison.OrdinalIgnoreCase) Then
                dataTable.Columns.RemoveAt(I)
                ' After RemoveAt, the next column has shifted into index I. Stepping back makes
                ' the loop test that column instead of skipping it.
                I -= 1 '<-- quedo el proximo elem de la lista en la pos I, entonces decremento para ser incrementado en el for
            End If
        Next
    End Sub


    ''' <summary>
    ''' Releases the per-table state left from an upsert pass. It clears the current-table info,
    ''' then disposes and nulls the select and insert commands. The update command is disposed only
    ''' for tables that are not UploadOnly.
    ''' </summary>
    Private Sub ApplyUpsertsTableExit(tableMetadata As SyncTableMetadata)
        SetCurrentTableInfo(Nothing)
        If Me._sqlSelectCommand IsNot Nothing Then
            Me._sqlSelectCommand.Dispose()
            Me._sqlSelectCommand = Nothing
        End If

        If Me._sqlInsertCommand IsNot Nothing Then
            Me._sqlInsertCommand.Dispose()
            Me._sqlInsertCommand = Nothing
        End If

        If (tableMetadata.SyncDirection <> SyncDirection.UploadOnly) AndAlso (Me._sqlUpdateCommand IsNot Nothing) Then
            Me._sqlUpdateCommand.Dispose()
            Me._sqlUpdateCommand = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Creates a statistics entry for the given phase and appends it to AllPhaseInfo. The caller
    ''' then starts timing on the returned object.
    ''' </summary>
    Private Function StartStage(stage As StatisticsPhase) As StatisticsPhaseInfo
        Dim phase = New StatisticsPhaseInfo(stage)
        Me.AllPhaseInfo.Add(phase)
        Return phase
    End Function

#End Region 'Private/Friend

    ''' <summary>
    ''' Wraps the real work in an ApplyChanges statistics phase whose record count comes from the
    ''' incoming DataSet. Disposing the object returned by Start closes the phase, even when the
    ''' inner call throws.
    ''' </summary>
    Public Overrides Function ApplyChanges(groupMetadata As SyncGroupMetadata, dataSet As DataSet, syncSession As SyncSession) As SyncContext
        Dim statistics = StartStage(StatisticsPhase.ApplyChanges)
        statistics.SetRecordCount(dataSet)
        Using statistics.Start()
            Return ApplyChangesInner(groupMetadata, dataSet, syncSession)
        End Using
    End Function

    ''' <summary>
    ''' Steps run in a fixed order. First it connects, sets up batch tracking and caches columns.
    ''' Then it begins the transaction, applies deletes in reverse table order, adjusts extension
    ''' tables, applies upserts in forward order and stores anchors. The Finally block always ends
    ''' the transaction. A missing groupMetadata is rejected before any connection is opened.
    ''' </summary>
    Private Function ApplyChangesInner(groupMetadata As SyncGroupMetadata, dataSet As DataSet, syncSession As SyncSession) As SyncContext
        If groupMetadata Is Nothing Then Throw New ArgumentNullException("groupMetadata")
        ' This flag turns True only after every step has finished, and it is handed to
        ' EndTransaction in the Finally block.
        Dim overallSuccess = False
        Dim applyingExtended = False
        '******************************
        Me._syncContext = New SyncContext()
        ' A fresh context and group progress are created on every call, so progress from an
        ' earlier batch is not carried over.
        Me._syncContext.GroupProgress = New SyncGroupProgress(groupMetadata, dataSet)
        '

        '*
        '*           CONNECTION  &  BATCH TRACKING
        '*
        '******************************
        Connect()

        ' Batch tracking gets its own short-lived command that is disposed right away. This
        ' happens after Connect and before CacheColumns and BeginTransaction.
        Using txcmd = CreateTransactionCommand()
            ' *******************************************
            ' *** Set the batchongoing parameters !    ***
            ' *******************************************
            CreateBatchTracking(txcmd)
        End Using
        '******************************
        CacheColumns(groupMetadata)
        '******************************

        Try
            '******************************
            '*
            '*           TRANSACTION SESSION
            '*
            '******************************
            BeginTransaction(syncSession)
            Dim txSn = GetCurrentTxSn()
            '
            SyncTracer.Info("----- Client Applying Changes from Server for Group ""{0}"" -----", groupMetadata.GroupName)
            '
            '/////////////////////////////////////////////////////////////////////////////////
            '// INSTRUCTIONS
            '// Provider specific processing for each table.
            '//
            '// APPLY THE BULK DELETES TO THE CLIENT
            '//     Foreach table in the changes DataSet
            '//         Get the BatchSpool object for this table
            '//         Disable all constraint and nonclustered indexes
            '//         Foreach delete row in the table
            '//             Look for the row in the target database
            '//                 Use the primary key and last sent anchor to verify
            '//                 that you want to delete it.
            '//                 If there is no conflict, then perform the delete.
            '//                 If there are conflicts, insert a record into the Conflict
            '//                 table and let the provider handle it later.
            '//         End For
            '//     End For
            '/////////////////////////////////////////////////////////////////////////////////
            '
            Using transCmdExtTables = CreateTransactionCommand()
                ' The event arguments are built only when something is subscribed.
                If AnyEventSubscribers(EventApplyingChanges) Then
                    Dim args = CreateApplyingChangesEventArgs(groupMetadata, dataSet, syncSession)
                    OnApplyingChanges(args)
                End If
                ' Deletes run from the last table to the first, the reverse of the forward order
                ' the upserts use below. Dependent rows are therefore removed before the rows they
                ' point to.
                For I = groupMetadata.TablesMetadata.Count - 1 To 0 Step -1
                    Dim tableProgress As SyncTableProgress = Nothing
                    Dim tableMetadata = groupMetadata.TablesMetadata(I)
                    '
                    SyncTracer.Info("")
                    SyncTracer.Info(1, "----- Applying Deletes for Table {0} -----", tableMetadata.TableName)
                    '
                    If tableMetadata.SyncDirection <> SyncDirection.UploadOnly Then
                        ' UploadOnly tables receive nothing from the server, so they are skipped
                        ' for deletes and get no progress entry.
                        tableProgress = Me._syncContext.GroupProgress.FindTableProgress(tableMetadata.TableName)
                        SetCurrentTableInfo(tableMetadata.TableName)
                        ' Deletes are applied only when the column cache has entries. Otherwise no
                        ' select command is prepared and the table is passed over.
                        If Me._tableColumnsCache.Count > 0 Then
                            PrepareSelectCommand(tableMetadata.TableName)
                            ApplyDeletes(tableMetadata, tableProgress, groupMetadata, dataSet, syncSession)
                            ' The select command is disposed per table so that the next table
                            ' prepares its own with that table's key parameters.
                            If Me._sqlSelectCommand IsNot Nothing Then
                                Me._sqlSelectCommand.Dispose()
                                Me._sqlSelectCommand = Nothing
                            End If
                        End If
                        '
                        SetCurrentTableInfo("")
                        SyncTracer.Verbose(1, "--- End Applying Deletes for Table {0} -----", tableMetadata.TableName)
                    End If
                Next
                '
                If Me.FillExtraTableMode = WellaBex.Synchronization.FillExtraTableMode.FillIfExists Then
                    '
                    Dim ctx As IDbEngineInfo = Nothing
                    'beginning of loop
                    'find the _Ext tables
                    '
                    Dim GroupKeyList = New Dictionary(Of WellaBex.CommonData.ObjectTypeID, ExtensionTableInfo)

                    ' Contacts_Ext is seeded up front, so it is always processed even when no new
                    ' contact fields arrive. This guarantees its Outlook-related columns are added
                    ' below.
                    GroupKeyList.Add(WellaBex.CommonData.ObjectTypeID.ContactID, New ExtensionTableInfo With {.TableName = "Contacts_Ext"}) 'Hay campos del toolbox del Outlook que asumen q ya estan en base local de clientes
                    '
                    For Each tbl As DataTable In dataSet.Tables
                        '
                        Dim tblExtensionNextEntry As Boolean = False
                        Dim keyColumn As DataColumn = Nothing
                        Dim ObjTypeColumn As DataColumn = Nothing
                        Dim nameColumn As DataColumn = Nothing
                        Dim dataTypeColumn As DataColumn = Nothing
                        Dim ObjType As WellaBex.CommonData.ObjectTypeID
                        '
                        Select Case tbl.TableName.ToUpperInvariant
                            Case "AccountDetailFields".ToUpperInvariant : ObjType = CommonData.ObjectTypeID.AccountID
                            Case "ContactDetailFields".ToUpperInvariant : ObjType = CommonData.ObjectTypeID.ContactID
                            Case "OpportunityDetailFields".ToUpperInvariant : ObjType = CommonData.ObjectTypeID.OpportunityID
                            Case "QuotationDetailFields".ToUpperInvariant : ObjType = CommonData.ObjectTypeID.QuotationID
                            Case "ObjectDetailFields".ToUpperInvariant : ObjType = CommonData.ObjectTypeID.Unknown : ObjTypeColumn = tbl.Columns("SourceObjectTypeID")
                            Case Else : tblExtensionNextEntry = True ' salta al proximo
                        End Select
                        '
                        If Not tblExtensionNextEntry Then
                            'Procesar el dataTable para generar lista de tablas de extensión 
                            For Each r As DataRow In tbl.Rows
                                '
                                If (r.RowState = DataRowState.Added OrElse r.RowState = DataRowState.Modified) Then
                                    '
                                    Dim PresentObjectType As ObjectTypeID
                                    ' When no per-row type column was chosen, the type fixed by
                                    ' the table name applies to every row.
                                    If (ObjTypeColumn Is Nothing) Then
                                        PresentObjectType = ObjType
                                    Else
                                        PresentObjectType = CType(r(ObjTypeColumn), System.Guid)
                                    End If
                                    '
                                    Dim tblExtensionName As String
                                    ' Maps the object type to the extension table that stores its
                                    ' custom fields. Unmapped types get an empty name, and the row
                                    ' is then ignored.
                                    Select Case PresentObjectType
                                        Case CommonData.ObjectTypeID.AccountID : tblExtensionName = "Accounts_Ext"
                                        Case CommonData.ObjectTypeID.ContactID : tblExtensionName = "Contacts_Ext"
                                        Case CommonData.ObjectTypeID.OpportunityID : tblExtensionName = "Opportunities_Ext"
                                        Case CommonData.ObjectTypeID.QuotationID : tblExtensionName = "Quotations_Ext"
                                        Case CommonData.ObjectTypeID.SaleID : tblExtensionName = "Orders_Ext"
                                        Case CommonData.ObjectTypeID.CampaignID : tblExtensionName = "Campaigns_Ext"
                                        Case CommonData.ObjectTypeID.CaseID : tblExtensionName = "Cases_Ext"
                                        Case CommonData.ObjectTypeID.LeadID : tblExtensionName = "Leads_Ext"
                                        Case Else : tblExtensionName = ""
                                    End Select
                                    '
                                    If Not String.IsNullOrWhiteSpace(tblExtensionName) Then
                                        'Buscar la columna del ExtField y fijarse que no exista en la base local
                                        'Si no está lo Agrega con la metadata suficiente (mas DataType) al listado
                                        'sin duplicados
                                        '
                                        Dim ExistingColumn As SqlTableCollection = GetCurrentTableInfo(tblExtensionName).AllColumns
                                        '
                                        If (nameColumn Is Nothing) Then nameColumn = tbl.Columns("Name")
                                        ' The name and key columns are looked up once, on the
                                        ' first qualifying row of this table. The key is the first
                                        ' key column of the table's info.
                                        If (keyColumn Is Nothing) Then keyColumn = tbl.Columns(GetCurrentTableInfo(tbl.TableName).KeyColumns(0))
                                        '
                                        Dim extFieldName As String = CType(r(nameColumn), String)
                                        Dim extFieldID As Guid = CType(r(keyColumn), Guid)
                                        ' The "n" Guid format gives 32 hex digits with no hyphens,
                                        ' so every field yields a column name of "Ext_" plus 32
                                        ' characters. That is the form compared against the
                                        ' existing columns.
                                        Dim extFieldColumnName = "Ext_" & extFieldID.ToString("n")
                                        '
                                        If ExistingColumn Is Nothing OrElse Not ExistingColumn.Any(Function(col) col.ColumnName.Equals(extFieldColumnName, StringComparison.InvariantCultureIgnoreCase)) Then
                                            'NO existe la columna
                                            If (dataTypeColumn Is Nothing) Then dataTypeColumn = tbl.Columns("DataType")
                                            ' The column's SQL type comes from the field's
                                            ' DataType text through GetDatabaseFieldType.
                                            Dim ext_fieldDatabaseFieldInfo = New DatabaseFieldInfo() With {.Id = extFieldID, .Caption = extFieldName, .FieldType = DatabaseFieldInfo.GetDatabaseFieldType(CType(r(dataTypeColumn), String))}
                                            ' The field name is the bare "n" Guid string. The
                                            ' "Ext_" prefix is added later, so it ends up equal to
                                            ' the column name checked above.
                                            ext_fieldDatabaseFieldInfo.Name = ext_fieldDatabaseFieldInfo.Id.ToString("n")
                                            If ctx Is Nothing Then
                                                ' The engine info service is requested only once, on
                                                ' the first field that needs a worker.
                                                GCF.GetService(Of IDbEngineInfo)(ctx)
                                            End If
                                            '
                                            Dim newExtensionEntry = New ExtendedFieldInfoWorker(ctx, tblExtensionName, "Ext", ext_fieldDatabaseFieldInfo)
                                            'Si encuentra la key PresentObjectType no hace nada 
                                            If Not GroupKeyList.ContainsKey(PresentObjectType) Then
                                                ' Other object types get their group entry on first
                                                ' use, and each later missing field is appended to
                                                ' that entry's list.
                                                GroupKeyList.Add(PresentObjectType, New ExtensionTableInfo)
                                            End If
                                            GroupKeyList(PresentObjectType).List.Add(newExtensionEntry)
                                        End If
                                    End If
                                End If
                            Next

                        End If
                    Next

                    If GroupKeyList.Count > 0 Then
                        'lista de campos de extensión por tabla de extension
                        For Each tblExtensionKeyPair In GroupKeyList
                            '
                            Dim tblExtensionInfo As ExtensionTableInfo = tblExtensionKeyPair.Value
                            '
                            Dim ext_FieldList As List(Of String) = New List(Of String)
                            ' Keys ignore case, matching how SQL Server treats column names. Each
                            ' field maps to the DDL fragments from CreateFieldSql(True), and a
                            ' field can have more than one fragment.
                            Dim ext_FieldDddList As Dictionary(Of String, String()) = New Dictionary(Of String, String())(StringComparer.InvariantCultureIgnoreCase)
                            '
                            Dim tblExtensionName As String = tblExtensionInfo.TableName
                            '
                            For Each ExtInfoWorker In tblExtensionInfo.List
                                '
                                Dim ext_FieldName = ExtInfoWorker.FieldInfo.Name
                                'The sync framework, for the time being, adds an "Ext_" prefix
                                'to extension fields in the tracking tables.
                                'For lack of a better way to detect whether a column is an extension
                                'column, we will make this assumption.
                                'If it ever changes, we should modify this code to avoid any unforeseen consequences.
                                If Not ext_FieldName.StartsWith("Ext_", StringComparison.OrdinalIgnoreCase) Then
                                    ' Names without the prefix are given it, so a name of 32 hex
                                    ' digits becomes "Ext_" plus those digits. Names already
                                    ' prefixed are left as they are.
                                    ext_FieldName = "Ext_" & ext_FieldName
                                End If
                                ext_FieldList.Add(ext_FieldName)
                                ext_FieldDddList.Add(ext_FieldName, ExtInfoWorker.CreateFieldSql(True).ToArray)
                            Next

                            ' The contact extension table always gains three fixed columns. Its
                            ' column set therefore matches what the Contacts upsert pass expects,
                            ' even when no custom contact fields arrived.
                            If tblExtensionKeyPair.Key = CommonData.ObjectTypeID.ContactID Then ' Excepcionado tabla Contactos que tiene campos extras en el OutlookToolBar
                                ' Estos campos son los que se agregan a la tabla tblExtensionName para que el DatasetInfo/tbl no falle 
                                'en la siguiente entrada en el for sobre columns
                                ext_FieldList.Add("SyncToOutlook") : ext_FieldDddList.Add("SyncToOutlook", {"SyncToOutlook int null"})
                                ext_FieldList.Add("LastActivity") : ext_FieldDddList.Add("LastActivity", {"LastActivity datetime null"})
                                ext_FieldList.Add("LastDocument") : ext_FieldDddList.Add("LastDocument", {"LastDocument datetime null"})
                            End If

                            ' An empty column list means the extension table does not exist
                            ' locally yet, so it is created from scratch. Otherwise only the
                            ' missing columns are added.
                            Dim ext_FieldExistingList = GetCurrentTableInfo(tblExtensionName).AllColumns

                            '
                            Dim tranx As SqlTransaction
                            Dim ex_cmd = transCmdExtTables
                            Dim ext_tblName = tblExtensionName
                            Dim ext_sb As New Text.StringBuilder

                            ' A local transaction is opened only when the shared command has none.
                            ' A transaction that already exists is left to whoever owns it to
                            ' commit or roll back.
                            If ex_cmd.Transaction Is Nothing Then
                                '
                                tranx = ex_cmd.Connection.BeginTransaction
                                ex_cmd.Transaction = tranx
                            Else
                                tranx = Nothing
                            End If


                            Try
                                'Crear la tabla con todos los campos nuevos o alterar la tabla con el listado de los campos
                                If ext_FieldExistingList.Count = 0 Then

                                    ' The base table name is the extension name without "_Ext", so
                                    ' "Contacts_Ext" gives "Contacts". The extension key column is
                                    ' "Ext_" plus the base table's first key column.
                                    Dim ref_tblName = ext_tblName.Replace("_Ext", "")
                                    Dim ref_TableKeyCol = GetCurrentTableInfo(ref_tblName).KeyColumns(0)
                                    Dim frn_keyName = "Ext_" & ref_TableKeyCol
                                    Dim fld_ColumnFieldHash As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)

                                    ' "{1}" is a placeholder filled by String.Format with the
                                    ' "Ext_" key name. Because the DDL fragments are joined into
                                    ' the same format string, they must not contain braces.
                                    Dim fld_sqlTable As Text.StringBuilder = New System.Text.StringBuilder("{1} uniqueidentifier not null")

                                    For Each colName In ext_FieldList

                                        For Each value As String In ext_FieldDddList.Item(colName)

                                            ' HashSet.Add returns False for a fragment already
                                            ' seen, ignoring case. Identical DDL from two fields
                                            ' is therefore written only once.
                                            If fld_ColumnFieldHash.Add(value) Then ' SI lo logro agregar tiene que crear el campo 
                                                fld_sqlTable.Append(","c)
                                                fld_sqlTable.Append(value)
                                            End If
                                        Next
                                    Next
                                    ' The table is created with the key column, every fragment and
                                    ' a primary key on that column. The foreign key that follows
                                    ' uses ON DELETE CASCADE, so deleting a base row also deletes
                                    ' its extension row.
                                    ex_cmd.CommandText =
                                        String.Format("Create table {0} (" & fld_sqlTable.ToString & ", PRIMARY KEY ({1}))", ext_tblName, frn_keyName)
                                    ex_cmd.ExecuteNonQuery()
                                    ex_cmd.CommandText = String.Format("Alter table {0} add foreign key ({1}) references {2} ({3}) on delete cascade", ext_tblName, frn_keyName, ref_tblName, ref_TableKeyCol)
                                    ex_cmd.ExecuteNonQuery()
                                Else
                                    ' Va iterando las columnas que no existen, pero armando una por una, si falla saltea el 
                                    For Each col In ext_FieldList
                                        ' Only columns missing from the existing table are added,
                                        ' one ALTER per fragment. SQL error 2705 means the column
                                        ' already exists, which happens when two fields emit the
                                        ' same fragment, so that error is swallowed. Any other SQL
                                        ' error is rethrown.
                                        If ext_FieldExistingList.GetValueByColumnName(col) Is Nothing Then
                                            For Each fldcol As String In ext_FieldDddList.Item(col)
                                                Try
                                                    ex_cmd.CommandText = String.Format("Alter table {0} add {1}", ext_tblName, fldcol)
                                                    ex_cmd.ExecuteNonQuery()
                                                Catch ex As SqlClient.SqlException
                                                    ' 2705 Column names in each table must be unique. Column name '%.*ls' in table '%.*ls' is specified more than once.
                                                    If ex.Number <> 2705 Then
                                                        Throw
                                                    End If
                                                    ' No existe el campo y se está creando dos veces, baja al próximo
                                                End Try
                                            Next
                                        End If
                                    Next
                                End If

                                'Crear los indices
                                For Each ExtInfoWorker In tblExtensionInfo.List
                                    ' Workers that return no index SQL are skipped. SQL error 1913
                                    ' means the index already exists, so it is ignored on repeated
                                    ' runs, and any other error propagates.
                                    Dim ext_FieldIndexSql As String = ExtInfoWorker.CreateIndexSql
                                    If Not String.IsNullOrWhiteSpace(ext_FieldIndexSql) Then
                                        'Necesito generar el Index vacío sin columnas del mismo modo que 
                                        ex_cmd.CommandText = ext_FieldIndexSql
                                        Try
                                            '
                                            ex_cmd.ExecuteNonQuery()
                                        Catch ex As SqlClient.SqlException

                                            If ex.Number <> 1913 Then ' The operation failed because an index or statistics with name '%.*ls' already exists on table '%.*ls'.
                                                Throw
                                            End If
                                            ' No importa porque ya existe
                                        End Try
                                    End If
                                Next

                                ' Only a transaction opened here is committed, and it is then
                                ' detached so the shared command can be reused for the next table.
                                If tranx IsNot Nothing Then
                                    tranx.Commit()
                                    ex_cmd.Transaction = Nothing
                                End If
                            Catch
                                ' On any failure, a transaction opened here is rolled back and
                                ' detached before the exception is rethrown to ApplyChangesInner.
                                If tranx IsNot Nothing Then
                                    tranx.Rollback()
                                    ex_cmd.Transaction = Nothing
                                End If
                                Throw
                            End Try
                        Next
                        '
                        dictColumns.Clear()
                    End If

                End If 'FillExtraTableMode.FillIfExists
                '
                '
                '
                For I = 0 To groupMetadata.TablesMetadata.Count - 1
                    Dim tableMetadata = groupMetadata.TablesMetadata(I)
                    '//////////////////////////////////////////////////////////////////////////////
                    '// INSTRUCTIONS
                    '// APPLY UPSERTS IN PARENT INSERT ORDER ON THE CLIENT
                    '//     Foreach insert or update in the BatchSpool
                    '//         Create a new DataTable for Conflit Rows. and Processed conflict rows.
                    '//         Disable the constraints and indexes. 
                    '//         Foreach change in the BatchSpool
                    '//             Find the correct row in the target database.
                    '//             No conflict if the row doesn't exist on the client and was not inserted on the server.
                    '//             Conflict if the row was modified on both sides.
                    '//             Conflict if the update rule is Fail to update a locally modified row.
                    '//             Otherwise, apply the server's insert or update.
                    '//         End For
                    '//     End For
                    '/////////////////////////////////////////////////////////////////////////////////
                    Dim clientTrackingTableChangesAndConflicts As DataTable = Nothing
                    ' Upserts run in metadata order, which is parent insert order. The ByRef table
                    ' returns the change and conflict tracking rows, which feed the extension pass
                    ' below. The last argument is True here and False for the "_Ext" pass.
                    DoApplyUpserts(transCmdExtTables, tableMetadata, groupMetadata, dataSet, syncSession, clientTrackingTableChangesAndConflicts, True)
                    ' The extension pass happens only in FillIfExists mode and only when the
                    ' upsert produced a tracking table.
                    If clientTrackingTableChangesAndConflicts IsNot Nothing AndAlso Me.FillExtraTableMode = WellaBex.Synchronization.FillExtraTableMode.FillIfExists Then
                        '
                        Dim hasRelated As Boolean
                        ' For Contacts, the Outlook column alone is enough to require an extension
                        ' pass. For other tables, any column starting with "Ext_" triggers it.
                        If tableMetadata.TableName.Equals("Contacts", StringComparison.OrdinalIgnoreCase) AndAlso clientTrackingTableChangesAndConflicts.Columns.Contains("SyncToOutlook") Then ' Estos campos son del OutlookToolBar de pronto desaparera
                            hasRelated = True
                        Else
                            'check for secondary inserts, updates or conflicts
                            hasRelated = False
                            For Each col As DataColumn In clientTrackingTableChangesAndConflicts.Columns
                                If col.ColumnName.StartsWith("Ext_", StringComparison.OrdinalIgnoreCase) Then
                                    hasRelated = True
                                    Exit For
                                End If
                            Next
                        End If
                        '
                        If hasRelated Then
                            Dim tblInfo = GetCurrentTableInfo(tableMetadata.TableName)
                            ' Only single-key tables get an extension pass, because the extension
                            ' table is joined on one key.
                            If tblInfo.HasSingleKey Then
                                Dim keyCol = "Ext_" & tblInfo.KeyColumns(0)
                                If Not clientTrackingTableChangesAndConflicts.Columns.Contains(keyCol) Then
                                    ' An expression column copies the base key under the "Ext_"
                                    ' name, matching the extension table's key built at table
                                    ' creation. The same tracking rows can then drive the upsert
                                    ' into "_Ext".
                                    clientTrackingTableChangesAndConflicts.Columns.Add(New DataColumn(keyCol, GetType(Guid), tblInfo.KeyColumns(0)))
                                End If
                                '
                                Dim relatedTableMetadata = New SyncTableMetadata With {.TableName = String.Concat(tableMetadata.TableName, "_Ext"), .SyncDirection = tableMetadata.SyncDirection}
                                ' The related table reuses the base table's sent and received
                                ' anchors, so both passes judge conflicts against the same points.
                                relatedTableMetadata.LastSentAnchor = tableMetadata.LastSentAnchor
                                relatedTableMetadata.LastReceivedAnchor = tableMetadata.LastReceivedAnchor
                                '
                                DoApplyUpserts(transCmdExtTables, relatedTableMetadata, groupMetadata, dataSet, syncSession, clientTrackingTableChangesAndConflicts, False)
                            End If
                        End If
                    End If
                Next
                '





                Dim startTime = DateTime.Now

                '******************************
                '*
                '*         UPDATE ANCHOR
                '*
                '******************************
                For I = 0 To groupMetadata.TablesMetadata.Count - 1
                    ' With no new anchor, nothing is stored. Otherwise, each table that is not
                    ' UploadOnly records the group's new anchor as its received anchor.
                    If groupMetadata.NewAnchor IsNot Nothing Then
                        Dim tableMetadata = groupMetadata.TablesMetadata(I)
                        If tableMetadata.SyncDirection <> SyncDirection.UploadOnly Then
                            ' Queda pendiente con la gestion del Backup de la BD 
                            SetTableAnchorInternal(tableMetadata.TableName, groupMetadata.NewAnchor, AnchorType.Received) ' <-- set in alternate table
                        End If
                    End If
                Next

                Dim endTime = DateTime.Now
                '
                Dim ts = endTime.Subtract(startTime)
                ' The applied event fires only after every delete, upsert and anchor update has
                ' finished without an exception.
                If AnyEventSubscribers(EventChangesApplied) Then
                    Dim args = CreateChangesAppliedEventArgs(groupMetadata, dataSet, syncSession)
                    OnChangesApplied(args)
                End If
                ' This line is reached only when no step threw, so EndTransaction gets True only
                ' for a fully applied batch.
                overallSuccess = True
            End Using

        Finally
            ' The trace and EndTransaction run whether the batch succeeded or threw, so the
            ' transaction is always closed.
            SyncTracer.Info("--- End Client Applying Changes from Server for Group ""{0}"" ---", groupMetadata.GroupName)
            EndTransaction(overallSuccess, syncSession)
        End Try

        ' Returns the context created at the start, which holds the group progress gathered during
        ' the passes.
        Return Me._syncContext

    End Function

#End Region  'Functions

End Class
