' Defines the server-side sync adapter for dbo.DecisionTeamMembers, a table whose rows tie a role,
' a contact and an opportunity together through GUID keys. The SQL it builds lets the Sync
' Services framework select rows created, edited or deleted within a DateTime anchor window, and
' apply client changes back to the server. Deletions are read from DecisionTeamMembers_Tombstone,
' keyed by DecisionTeamMemberId with a DeletionDate. Writes are refused when the server row
' changed after the client's last anchor, and the conflict selects return the server's side of
' such a clash.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data.Server

Public Class DecisionTeamMembersSyncAdapter
    Inherits SyncAdapter

    ''' <summary>
    ''' Sets up the base adapter, then the commands, then TableName, so the object is fully
    ''' configured as soon as it is constructed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeCommands()
        Me.InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        Me.InsertCommand = New SqlCommand
        ' Inserts the client's row as sent, timestamps included. @sync_row_count reports
        ' @@rowcount back to the framework, which treats 0 as a failed apply.
        Me.InsertCommand.CommandText = "INSERT INTO dbo.DecisionTeamMembers ([DecisionTeamMemberId], [DecisionRoleId], [C" & _
            "ontactId], [OpportunityId], [LastEditDate], [CreationDate]) VALUES (@DecisionTea" & _
            "mMemberId, @DecisionRoleId, @ContactId, @OpportunityId, @LastEditDate, @Creation" & _
            "Date) SET @sync_row_count = @@rowcount"
        Me.InsertCommand.CommandType = CommandType.Text
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DecisionTeamMemberId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@DecisionRoleId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))

        ' This parameter is output-only and is filled by the SET at the end of the batch.
        Dim p1 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p1.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(p1)

        Me.DeleteCommand = New SqlCommand
        ' The row is removed only if @sync_force_write is 1 or its LastEditDate is at or before
        ' the client's last received anchor. Example: with an anchor of 14:00, a member edited on
        ' the server at 14:05 survives, the count is 0 and a conflict is raised. A member edited
        ' at 13:59 is deleted.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.DecisionTeamMembers WHERE ([DecisionTeamMemberId] = @DecisionTea" & _
            "mMemberId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_" & _
            "anchor)) SET @sync_row_count = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@DecisionTeamMemberId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

        Dim p2 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p2.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(p2)

        Me.UpdateCommand = New SqlCommand
        ' Replaces the role, contact, opportunity and both timestamps under the same anchor guard
        ' as the delete. The key is matched but never rewritten. A forced write (bit 1) skips the
        ' timestamp comparison entirely.
        Me.UpdateCommand.CommandText = "UPDATE dbo.DecisionTeamMembers SET [DecisionRoleId] = @DecisionRoleId, [ContactId" & _
            "] = @ContactId, [OpportunityId] = @OpportunityId, [LastEditDate] = @LastEditDate" & _
            ", [CreationDate] = @CreationDate WHERE ([DecisionTeamMemberId] = @DecisionTeamMe" & _
            "mberId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anc" & _
            "hor)) SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DecisionRoleId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@ContactId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@OpportunityId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@DecisionTeamMemberId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))

        Dim p3 As SqlParameter = New SqlParameter("@sync_row_count", SqlDbType.Int)
        p3.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(p3)

        Me.SelectConflictDeletedRowsCommand = New SqlCommand
        ' Looks up the tombstone for one key after a write was refused, which reveals whether the
        ' member had already been deleted on the server.
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [DecisionTeamMemberId], [DeletionDate] FROM dbo.DecisionTeamMembers_Tombst" & _
            "one WHERE ([DecisionTeamMemberId] = @DecisionTeamMemberId)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlParameter("@DecisionTeamMemberId", SqlDbType.UniqueIdentifier))

        Me.SelectConflictUpdatedRowsCommand = New SqlCommand
        ' Returns the server's current copy of one member, so the framework can set it against the
        ' client's rejected change.
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [DecisionTeamMemberId], [DecisionRoleId], [ContactId], [OpportunityId], [L" & _
            "astEditDate], [CreationDate] FROM dbo.DecisionTeamMembers WHERE ([DecisionTeamMe" & _
            "mberId] = @DecisionTeamMemberId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlParameter("@DecisionTeamMemberId", SqlDbType.UniqueIdentifier))

        Me.SelectIncrementalInsertsCommand = New SqlCommand
        ' New members are those whose CreationDate falls in (last anchor, new anchor]. The lower
        ' bound is exclusive and the upper bound inclusive, so consecutive windows share no
        ' instant and each row is picked once.
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [DecisionTeamMemberId], [DecisionRoleId], [ContactId], [OpportunityId], [L" & _
            "astEditDate], [CreationDate] FROM dbo.DecisionTeamMembers WHERE ([CreationDate] " & _
            "> @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalDeletesCommand = New SqlCommand
        ' On a client's first sync @sync_initialized is 0 and no deletes are returned. After that,
        ' tombstones dated inside the window are sent.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [DecisionTeamMemberId], [DeletionDate] FROM dbo.DecisionTeamMembers_Tombst" & _
            "one WHERE (@sync_initialized = 1 AND [DeletionDate] > @sync_last_received_anchor" & _
            " AND [DeletionDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))

        Me.SelectIncrementalUpdatesCommand = New SqlCommand
        ' Only rows created at or before the last anchor qualify as updates. Example: for a
        ' 14:00–15:00 window, a member created at 13:00 and edited at 14:30 is an update, while
        ' one created at 14:10 and edited at 14:30 arrives only as an insert.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [DecisionTeamMemberId], [DecisionRoleId], [ContactId], [OpportunityId], [L" & _
            "astEditDate], [CreationDate] FROM dbo.DecisionTeamMembers WHERE ([LastEditDate] " & _
            "> @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AN" & _
            "D [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    ''' <summary>
    ''' Sets the adapter's table name for the framework. It is independent of the
    ''' dbo.DecisionTeamMembers name written into the SQL strings.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        Me.TableName = "DecisionTeamMembers"
    End Sub

End Class
