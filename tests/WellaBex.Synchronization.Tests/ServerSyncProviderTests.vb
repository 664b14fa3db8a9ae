Imports System.Data.SqlClient
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports WellaBex.Synchronization
Imports Xunit

''' <summary>
''' How the server provider puts the adapters together; no connection is opened.
''' </summary>
Public Class ServerSyncProviderTests
    Private Const ConnectionString As String = "Data Source=.;Initial Catalog=WellaBex;Integrated Security=true"

    <Fact>
    Public Sub EveryTableGetsOneAdapterAndTheApplyAndSelectCommandsTheServerTimeout()
        Dim provider As New ClarityDataCacheServerSyncProvider(ConnectionString)
        Dim names = provider.SyncAdapters.Select(Function(a) a.TableName).ToList()
        Assert.Equal(names.Count, names.Distinct(StringComparer.OrdinalIgnoreCase).Count())
        Assert.Contains("Accounts", names)
        Assert.Same(provider.AccountsSyncAdapter, provider.SyncAdapters("accounts"))

        For Each adapter As SyncAdapter In provider.SyncAdapters
            For Each cmd In {adapter.InsertCommand, adapter.UpdateCommand, adapter.DeleteCommand,
                             adapter.SelectIncrementalInsertsCommand, adapter.SelectIncrementalUpdatesCommand, adapter.SelectIncrementalDeletesCommand}.Where(Function(c) c IsNot Nothing)
                Assert.Equal(SyncUtility.ServerQueryTimeout, cmd.CommandTimeout)
            Next
            ' Conflict lookups keep SqlCommand's own default.
            If adapter.SelectConflictUpdatedRowsCommand IsNot Nothing Then
                Assert.Equal(New SqlCommand().CommandTimeout, adapter.SelectConflictUpdatedRowsCommand.CommandTimeout)
            End If
        Next
    End Sub

    <Fact>
    Public Sub MinutesBackMoveTheNewAnchorAndARepeatedAttachmentInsertCountsAsApplied()
        Dim plain As New ClarityDataCacheServerSyncProvider(New SqlConnection(ConnectionString))
        Assert.Equal("Select @sync_new_received_anchor = GETUTCDATE()", plain.SelectNewAnchorCommand.CommandText)

        Dim provider As New ClarityDataCacheServerSyncProvider(New SqlConnection(ConnectionString), False, 5)
        Assert.Equal("Select @sync_new_received_anchor = dateadd(n,-5, GETUTCDATE())", provider.SelectNewAnchorCommand.CommandText)
        Dim insert = provider.ObjectAttachmentsSyncAdapter.InsertCommand.CommandText
        Assert.StartsWith("IF EXISTS (Select [AttachmentID] From dbo.ObjectAttachments Where [AttachmentID]=@AttachmentID) begin set @sync_row_count=1 end else begin INSERT INTO", insert)
        Assert.EndsWith("SET @sync_row_count = @@rowcount end", insert)
    End Sub

    <Fact>
    Public Sub PrepareGroupMetadataDropsTablesWithoutAdapterAndTurnsInsertsIntoUpdatesForNoInsertTables()
        Dim provider As New ClarityDataCacheServerSyncProvider(ConnectionString)
        provider.RegisterAdapterNoInserts("USERS")
        Dim group As New SyncGroupMetadata()
        group.TablesMetadata.Add(New SyncTableMetadata With {.TableName = "Users"})
        group.TablesMetadata.Add(New SyncTableMetadata With {.TableName = "NoSuchTable"})
        group.TablesMetadata.Add(New SyncTableMetadata With {.TableName = "Accounts"})

        Dim changes As New DataSet()
        For Each name In {"Users", "Accounts"}
            Dim table = changes.Tables.Add(name)
            table.Columns.Add("Id", GetType(Guid))
            table.Rows.Add(Guid.NewGuid())
        Next

        provider.PrepareGroupMetadata(group, changes)

        Assert.Equal({"Users", "Accounts"}, group.TablesMetadata.Select(Function(t) t.TableName))
        Assert.Equal(DataRowState.Modified, changes.Tables("Users").Rows(0).RowState)
        Assert.Equal(DataRowState.Added, changes.Tables("Accounts").Rows(0).RowState)
    End Sub
End Class
