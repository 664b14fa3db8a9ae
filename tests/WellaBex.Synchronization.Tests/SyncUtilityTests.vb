Imports WellaBex.Synchronization
Imports Xunit

''' <summary>
''' Date columns of a change set are rebuilt in the mode the server expects before it is sent.
''' </summary>
Public Class SyncUtilityTests

    <Fact>
    Public Sub CoerceProperDateTimeMode_KeepsRowStatesOriginalValuesAndNullability()
        Dim table As New DataTable("Accounts")
        table.Columns.Add("AccountId", GetType(Guid))
        table.Columns.Add("Name", GetType(String))
        table.Columns.Add("LastEditDate", GetType(Date)).AllowDBNull = False
        Dim first As New Date(2020, 1, 2, 3, 4, 5)
        Dim second As New Date(2021, 6, 7, 8, 9, 10)
        For Each name In {"Unchanged", "Modified", "Deleted"}
            table.Rows.Add(Guid.NewGuid(), name, first)
        Next
        table.AcceptChanges()
        table.Rows(1)("LastEditDate") = second
        table.Rows(2).Delete()

        SyncUtility.CoerceProperDateTimeMode(table)

        Dim column = table.Columns("LastEditDate")
        Assert.Equal(DataSetDateTime.Utc, column.DateTimeMode)
        Assert.False(column.AllowDBNull)
        Assert.Equal(New DataRowState() {DataRowState.Unchanged, DataRowState.Modified, DataRowState.Deleted}, table.Rows.Cast(Of DataRow)().Select(Function(r) r.RowState).ToArray())
        Assert.Equal(first, table.Rows(0)(column))
        Assert.Equal(first, table.Rows(1)(column, DataRowVersion.Original))
        Assert.Equal(second, table.Rows(1)(column))
        Assert.Equal(first, table.Rows(2)(column, DataRowVersion.Original))
    End Sub
End Class
