''' <summary>
''' Delegate shapes that return a row's cell text, with or without the grid.
''' </summary>
Friend Delegate Function GetRowCell1Delegate(rowindex As Integer) As String

Friend Delegate Function GetRowCellDelegate(grid As Janus.Windows.GridEX.GridEX, rowIndex As Integer) As String
