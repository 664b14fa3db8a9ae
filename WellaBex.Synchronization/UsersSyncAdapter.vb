' Builds the Sync Framework server commands that move dbo.Users rows between the server and a
' syncing client. Changed rows are chosen by comparing CreationDate and LastEditDate with DateTime
' anchors, and deletions come from dbo.Users_Tombstone. Each write reports its affected-row count
' through @sync_row_count. Every row carries 22 columns, and the insert, update and select texts
' and the insert and update parameter lists must all name the same columns. A column added to the
' table therefore has to be added in each of those places.
Option Strict On
Option Explicit On

Imports System.Data
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.SqlClient

Public Class UsersSyncAdapter
    Inherits SyncAdapter
    ''' <summary>
    ''' The commands are built first and the table name set second; both must be done before the
    ''' instance is handed to the framework.
    ''' </summary>
    Public Sub New()
        InitializeCommands()
        InitializeAdapterProperties()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeCommands()
        ' Inserts a client-created user with all 22 columns supplied by the client, including the
        ' key and both timestamps, so the server keeps CreationDate and LastEditDate exactly as
        ' sent. @@rowcount then goes into the output parameter: 1 means the row was written, and 0
        ' tells the framework the insert was not applied.
        Me.InsertCommand = New SqlClient.SqlCommand
        Me.InsertCommand.CommandText = "INSERT INTO dbo.Users ([UserId], [UserName], [Password], [FirstName], [LastName" & _
            "], [Title], [Profile], [Phone], [Mobile], [Email], [ReportsTo], [IsAdmin], [User" & _
            "TeamId], [IsAutoSubscribe], [IsSales], [LastEditDate], [CreationDate], [IsExecut" & _
            "ive], [SalesRegionID], [IsInactive], [TimeZoneID], [CultureId]) VALUES (@UserId," & _
            " @UserName, @Password, @FirstName, @LastName, @Title, @Profile, @Phone, @Mobile," & _
            " @Email, @ReportsTo, @IsAdmin, @UserTeamId, @IsAutoSubscribe, @IsSales, @LastEdi" & _
            "tDate, @CreationDate, @IsExecutive, @SalesRegionID, @IsInactive, @TimeZoneID, @C" & _
            "ultureId)" & " " & "SET @sync_row_count = @@rowcount" & _
            ""
        Me.InsertCommand.CommandType = CommandType.Text
        ' Types follow the columns: the key and the ReportsTo, UserTeamId, SalesRegionID and
        ' TimeZoneID references are uniqueidentifier, the flags are bit, and only CultureId is
        ' VarChar rather than NVarChar. No sizes are set, so SqlClient sizes each string parameter
        ' from the value passed.
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UserName", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Password", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@FirstName", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@LastName", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Profile", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Phone", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Mobile", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@Email", SqlDbType.NVarChar))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@ReportsTo", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@IsAdmin", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@IsAutoSubscribe", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@IsSales", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@IsExecutive", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@SalesRegionID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@IsInactive", SqlDbType.Bit))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@TimeZoneID", SqlDbType.UniqueIdentifier))
        Me.InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@CultureId", SqlDbType.VarChar))
        ' The framework reads this after execution; as an output parameter it takes no input
        ' value.
        Dim param As New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.InsertCommand.Parameters.Add(param)
        Me.DeleteCommand = New SqlClient.SqlCommand
        ' Applies the client's delete only if the server row was not edited after the client's
        ' last received anchor, or if @sync_force_write is 1. Example: anchor 09:00 and
        ' LastEditDate 08:55 gives a deleted row and count 1. LastEditDate 09:05 deletes nothing
        ' and gives count 0, and the framework can then read the conflicting row with the conflict
        ' commands below.
        Me.DeleteCommand.CommandText = "DELETE FROM dbo.Users WHERE ([UserId] = @UserId) AND (@sync_force_write = 1 OR (" & _
            "[LastEditDate] <= @sync_last_received_anchor))" & " " & "SET @sync_row_co" & _
            "unt = @@rowcount"
        Me.DeleteCommand.CommandType = CommandType.Text
        Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
        Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        ' A new SqlParameter is created for each command, because one parameter object cannot sit
        ' in two commands' parameter collections.
        param = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.DeleteCommand.Parameters.Add(param)
        Me.UpdateCommand = New SqlClient.SqlCommand
        ' Overwrites every non-key column with the client's values under the same
        ' unchanged-or-forced guard as the delete. A server edit made after the anchor therefore
        ' makes the update affect 0 rows and is not overwritten.
        Me.UpdateCommand.CommandText = "UPDATE dbo.Users SET [UserName] = @UserName, [Password] = @Password, [FirstName]" & _
            " = @FirstName, [LastName] = @LastName, [Title] = @Title, [Profile] = @Profile, " & _
            "[Phone] = @Phone, [Mobile] = @Mobile, [Email] = @Email, [ReportsTo] = @ReportsT" & _
            "o, [IsAdmin] = @IsAdmin, [UserTeamId] = @UserTeamId, [IsAutoSubscribe] = @IsAuto" & _
            "Subscribe, [IsSales] = @IsSales, [LastEditDate] = @LastEditDate, [CreationDate] " & _
            "= @CreationDate, [IsExecutive] = @IsExecutive, [SalesRegionID] = @SalesRegionID," & _
            " [IsInactive] = @IsInactive, [TimeZoneID] = @TimeZoneID, [CultureId] = @CultureI" & _
            "d WHERE ([UserId] = @UserId) AND (@sync_force_write = 1 OR ([LastEditDate] <= @s" & _
            "ync_last_received_anchor))" & " " & "SET @sync_row_count = @@rowcount"
        Me.UpdateCommand.CommandType = CommandType.Text
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UserName", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Password", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@FirstName", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@LastName", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Title", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Profile", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Phone", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Mobile", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@Email", SqlDbType.NVarChar))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@ReportsTo", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@IsAdmin", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UserTeamId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@IsAutoSubscribe", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@IsSales", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@LastEditDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@CreationDate", SqlDbType.DateTime))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@IsExecutive", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@SalesRegionID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@IsInactive", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@TimeZoneID", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@CultureId", SqlDbType.VarChar))
        ' UserId is added last although the WHERE clause uses it; binding is by name, so its
        ' position in the collection does not matter.
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_force_write", SqlDbType.Bit))
        Me.UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        param = New SqlClient.SqlParameter("@sync_row_count", SqlDbType.Int)
        param.Direction = ParameterDirection.Output
        Me.UpdateCommand.Parameters.Add(param)
        ' Used when a write affected no row: a tombstone row with this UserId shows the user was
        ' deleted on the server, and gives its DeletionDate.
        Me.SelectConflictDeletedRowsCommand = New SqlClient.SqlCommand
        Me.SelectConflictDeletedRowsCommand.CommandText = "SELECT [UserId], [DeletionDate] FROM dbo.Users_Tombstone WHERE ([UserId] = @UserI" & _
            "d)"
        Me.SelectConflictDeletedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictDeletedRowsCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
        ' Fetches the server's current version of the user, so it can be set against the client's
        ' change when a conflict is resolved.
        Me.SelectConflictUpdatedRowsCommand = New SqlClient.SqlCommand
        Me.SelectConflictUpdatedRowsCommand.CommandText = "SELECT [UserId], [UserName], [Password], [FirstName], [LastName], [Title], [Profil" & _
            "e], [Phone], [Mobile], [Email], [ReportsTo], [IsAdmin], [UserTeamId], [IsAutoSub" & _
            "scribe], [IsSales], [LastEditDate], [CreationDate], [IsExecutive], [SalesRegionI" & _
            "D], [IsInactive], [TimeZoneID], [CultureId] FROM dbo.Users WHERE ([UserId] = @Us" & _
            "erId)"
        Me.SelectConflictUpdatedRowsCommand.CommandType = CommandType.Text
        Me.SelectConflictUpdatedRowsCommand.Parameters.Add(New SqlClient.SqlParameter("@UserId", SqlDbType.UniqueIdentifier))
        ' Users to send as inserts are those created after the last received anchor and no later
        ' than the new anchor. Example: with anchors 09:00 and 12:00, a CreationDate of 09:00 is
        ' excluded because it went out last time, and 12:00 is included.
        Me.SelectIncrementalInsertsCommand = New SqlClient.SqlCommand
        Me.SelectIncrementalInsertsCommand.CommandText = "SELECT [UserId], [UserName], [Password], [FirstName], [LastName], [Title], [Profil" & _
            "e], [Phone], [Mobile], [Email], [ReportsTo], [IsAdmin], [UserTeamId], [IsAutoSub" & _
            "scribe], [IsSales], [LastEditDate], [CreationDate], [IsExecutive], [SalesRegionI" & _
            "D], [IsInactive], [TimeZoneID], [CultureId] FROM dbo.Users WHERE ([CreationDate]" & _
            " > @sync_last_received_anchor AND [CreationDate] <= @sync_new_received_anchor)"
        Me.SelectIncrementalInsertsCommand.CommandType = CommandType.Text
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalInsertsCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand = New SqlClient.SqlCommand
        ' Deleted users are taken from the tombstone by DeletionDate in the same window.
        ' @sync_initialized must be 1, otherwise the query returns nothing.
        Me.SelectIncrementalDeletesCommand.CommandText = "SELECT [UserId], [DeletionDate] FROM dbo.Users_Tombstone WHERE (@sync_initialized " & _
            "= 1 AND [DeletionDate] > @sync_last_received_anchor AND [DeletionDate] <= @sync_" & _
            "new_received_anchor)"
        Me.SelectIncrementalDeletesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_initialized", SqlDbType.Bit))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalDeletesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand = New SqlClient.SqlCommand
        ' Updates are users edited in the window that already existed at the last anchor.
        ' CreationDate <= last anchor stops a user who was created and then edited inside the
        ' window from being sent twice. Example: with anchors 09:00 and 12:00, a user created at
        ' 10:00 and edited at 11:00 goes only as an insert. A user created at 08:00 and edited at
        ' 11:00 goes as an update.
        Me.SelectIncrementalUpdatesCommand.CommandText = "SELECT [UserId], [UserName], [Password], [FirstName], [LastName], [Title], [Profil" & _
            "e], [Phone], [Mobile], [Email], [ReportsTo], [IsAdmin], [UserTeamId], [IsAutoSub" & _
            "scribe], [IsSales], [LastEditDate], [CreationDate], [IsExecutive], [SalesRegionI" & _
            "D], [IsInactive], [TimeZoneID], [CultureId] FROM dbo.Users WHERE ([LastEditDate]" & _
            " > @sync_last_received_anchor AND [LastEditDate] <= @sync_new_received_anchor AN" & _
            "D [CreationDate] <= @sync_last_received_anchor)"
        Me.SelectIncrementalUpdatesCommand.CommandType = CommandType.Text
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_last_received_anchor", SqlDbType.DateTime))
        Me.SelectIncrementalUpdatesCommand.Parameters.Add(New SqlClient.SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime))
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeAdapterProperties()
        ' The framework matches this adapter to its sync table by this name, so it must equal that
        ' table's name.
        Me.TableName = "Users"
    End Sub

End Class
