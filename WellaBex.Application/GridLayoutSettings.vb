Imports Janus.Windows.GridEX

Partial Public Structure GridLayoutSettings

    ''' <summary>
    ''' Takes a snapshot of the grid's current layout (root table): the counterpart of Apply. The layout key is the
    ''' key of the grid's current layout, or empty when it has none (Apply then leaves the grid as it is).
    ''' </summary>
    Public Sub New(ByVal grid As GridEX)
        Dim table As GridEXTable = grid.RootTable
        LayoutKey = If(grid.CurrentLayout Is Nothing, String.Empty, grid.CurrentLayout.Key)
        GridLines = grid.GridLines.ToString()
        GridLineStyle = grid.GridLineStyle.ToString()
        HeaderStyle = New FormatStyle(grid.HeaderFormatStyle)
        RowStyle = New FormatStyle(grid.RowFormatStyle)
        GroupByAreaVisible = grid.GroupByBoxVisible

        Columns = (From c As GridEXColumn In table.Columns Select New GridColumnInfo(c)).ToArray()
        Sort = (From k As GridEXSortKey In table.SortKeys Where k.Column IsNot Nothing
                Select New SortKey With {.Key = k.Column.Key, .IsDescending = k.SortOrder = Janus.Windows.GridEX.SortOrder.Descending}).ToArray()
        Groups = (From g As GridEXGroup In table.Groups Where g.Column IsNot Nothing
                  Select New GroupData With {.Key = New SortKey With {.Key = g.Column.Key, .IsDescending = g.SortOrder = Janus.Windows.GridEX.SortOrder.Descending},
                                             .Interval = g.GroupInterval.ToString()}).ToArray()
        Filter = New FilterCondition(table.FilterCondition)
        FormatConditions = (From fc As GridEXFormatCondition In table.FormatConditions
                            Select New FormatCondition With {
                                .Key = fc.Key,
                                .TargetColumn = If(fc.TargetColumn Is Nothing, Nothing, fc.TargetColumn.Key),
                                .Style = New FormatStyle(fc.FormatStyle),
                                .Condition = New FilterCondition(New GridEXFilterCondition(fc.Column, fc.ConditionOperator, fc.Value1, fc.Value2) With {.Enabled = fc.Enabled})}).ToArray()
    End Sub

End Structure
