Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.Synchronization.Data.Server
Imports WellaBex.Synchronization
Imports Xunit

''' <summary>
''' The commands every server sync adapter declares for its table: SqlClient binds a text command's
''' parameters by name, and the Sync Framework reads @sync_row_count to learn whether a change was
''' applied, so the SQL and the declared parameters must agree.
''' </summary>
Public Class SyncAdapterCommandsTests

    Public Shared Function Adapters() As IEnumerable(Of Object())
        Return GetType(AccountsSyncAdapter).Assembly.GetTypes().
            Where(Function(t) GetType(SyncAdapter).IsAssignableFrom(t) AndAlso Not t.IsAbstract).
            OrderBy(Function(t) t.Name).
            Select(Function(t) New Object() {t.Name})
    End Function

    Private Shared Function Create(adapterName As String) As SyncAdapter
        Dim t = GetType(AccountsSyncAdapter).Assembly.GetTypes().Single(Function(x) x.Name = adapterName)
        Return CType(Activator.CreateInstance(t), SyncAdapter)
    End Function

    Private Shared Function Commands(adapter As SyncAdapter) As IEnumerable(Of KeyValuePair(Of String, IDbCommand))
        Return GetType(SyncAdapter).GetProperties().
            Where(Function(p) p.PropertyType Is GetType(IDbCommand)).
            Select(Function(p) New KeyValuePair(Of String, IDbCommand)(p.Name, CType(p.GetValue(adapter), IDbCommand))).
            Where(Function(kv) kv.Value IsNot Nothing)
    End Function

    Private Shared Function SqlParameterNames(sql As String) As String()
        ' @@rowcount is a system function, not a parameter.
        Return Regex.Matches(sql, "(?<!@)@\w+").Cast(Of Match)().Select(Function(m) m.Value.ToLowerInvariant()).Distinct().OrderBy(Function(s) s).ToArray()
    End Function

    <Theory>
    <MemberData(NameOf(Adapters))>
    Public Sub EveryCommandDeclaresExactlyTheParametersItsSqlUses(adapterName As String)
        Dim adapter = Create(adapterName)
        Assert.False(String.IsNullOrEmpty(adapter.TableName))
        Assert.NotNull(adapter.InsertCommand)
        Assert.NotNull(adapter.SelectIncrementalInsertsCommand)
        For Each kv In Commands(adapter)
            Dim declared = kv.Value.Parameters.Cast(Of IDataParameter)().Select(Function(p) p.ParameterName.ToLowerInvariant()).ToArray()
            Assert.True(declared.Length = declared.Distinct().Count(), kv.Key & " declares a parameter twice")
            Assert.Equal(SqlParameterNames(kv.Value.CommandText), declared.OrderBy(Function(s) s).ToArray())
        Next
    End Sub

    <Theory>
    <MemberData(NameOf(Adapters))>
    Public Sub ApplyCommandsReportTheRowCountThroughAnOutputParameter(adapterName As String)
        Dim adapter = Create(adapterName)
        For Each cmd In {adapter.InsertCommand, adapter.UpdateCommand, adapter.DeleteCommand}.Where(Function(c) c IsNot Nothing)
            Assert.EndsWith("SET @sync_row_count = @@rowcount", cmd.CommandText.TrimEnd())
            Dim rowCount = DirectCast(cmd.Parameters("@sync_row_count"), SqlParameter)
            Assert.Equal(ParameterDirection.Output, rowCount.Direction)
            Assert.Equal(SqlDbType.Int, rowCount.SqlDbType)
        Next
    End Sub

    <Theory>
    <MemberData(NameOf(Adapters))>
    Public Sub InsertBindsEachColumnToTheParameterOfTheSameName(adapterName As String)
        Dim sql = Create(adapterName).InsertCommand.CommandText
        Dim m = Regex.Match(sql, "INSERT INTO [\w\.\[\]]+ \((?<cols>[^)]*)\) VALUES \((?<vals>[^)]*)\)")
        Assert.True(m.Success, sql)
        Dim cols = m.Groups("cols").Value.Split(","c).Select(Function(c) c.Trim().Trim("["c, "]"c))
        Dim vals = m.Groups("vals").Value.Split(","c).Select(Function(v) v.Trim().TrimStart("@"c))
        Assert.Equal(cols, vals)
    End Sub

    <Theory>
    <MemberData(NameOf(Adapters))>
    Public Sub IncrementalSelectsReadTheHalfOpenWindowBetweenAnchors(adapterName As String)
        Dim adapter = Create(adapterName)
        For Each cmd In {adapter.SelectIncrementalInsertsCommand, adapter.SelectIncrementalUpdatesCommand, adapter.SelectIncrementalDeletesCommand}.Where(Function(c) c IsNot Nothing)
            ' (last, new]: a row stamped exactly at the new anchor goes out now and not next time.
            Assert.Matches("\] > @sync_last_received_anchor AND \[\w+\] <= @sync_new_received_anchor", cmd.CommandText)
        Next
        If adapter.SelectIncrementalDeletesCommand IsNot Nothing Then
            ' A client on its first sync gets no tombstones for rows it never had.
            Assert.Contains("@sync_initialized = 1 AND", adapter.SelectIncrementalDeletesCommand.CommandText)
        End If
    End Sub

    <Theory>
    <MemberData(NameOf(Adapters))>
    Public Sub UpdateAndDeleteKeepServerRowsEditedSinceTheLastAnchorUnlessForced(adapterName As String)
        Dim adapter = Create(adapterName)
        For Each cmd In {adapter.UpdateCommand, adapter.DeleteCommand}.Where(Function(c) c IsNot Nothing)
            If adapter.TableName = "Owners" Then
                ' Owner assignments are applied whatever their age.
                Assert.DoesNotContain("@sync_last_received_anchor", cmd.CommandText)
            Else
                Assert.Contains("(@sync_force_write = 1 OR ([LastEditDate] <= @sync_last_received_anchor))", cmd.CommandText)
            End If
        Next
    End Sub

    <Theory>
    <MemberData(NameOf(Adapters))>
    Public Sub IncrementalUpdatesSelectTheColumnsThatIncrementalInsertsSelect(adapterName As String)
        Dim adapter = Create(adapterName)
        If adapter.SelectIncrementalUpdatesCommand Is Nothing Then Return
        ' An edited row comes down with every column a new row comes down with.
        Dim selected = Function(cmd As IDbCommand) Regex.Match(cmd.CommandText, "^\s*SELECT (.*?) FROM ", RegexOptions.Singleline Or RegexOptions.IgnoreCase).Groups(1).Value
        Assert.Equal(selected(adapter.SelectIncrementalInsertsCommand), selected(adapter.SelectIncrementalUpdatesCommand))
    End Sub
End Class
