' Copies Janus GridEX layout pieces into plain structures of strings and numbers, and writes them
' back onto a grid table. The pieces are column width, position and visibility, filter condition
' trees, format styles and format conditions. Each Apply method reports whether it changed or
' could bind the grid. Every column name is resolved by key, so restoring needs the target table's
' columns to exist. The file also adapts GridEX columns and rows to the IGridColumnAdapter,
' IGridAdapter and IGridRowAdapter interfaces: JanusGridAdapter lists columns in display order and
' creates extra columns, RowsAdapter enumerates rows as JanusGridRowAdapter values, and each row
' adapter reads cell values through a JanusGridColumnAdapter.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports WellaBex.WinControls.Integration
Imports Janus.Windows.GridEX

Public Structure GridColumnInfo
	
	Sub New(c As GridEXColumn)
		Me.Key = c.Key
		Me.Width = c.Width
		Me.Position = c.Position
		Me.Hidden = Not c.Visible
	End Sub
	
	' signals changed
	Function Apply(c As GridEXColumn) As Boolean
		' Width is always written; changed only records whether it differed.
		Dim changed = c.Width <> Me.Width
		c.Width = Me.Width
		Try
			' The saved position is applied only when it is below the table's column count. Any
			' exception from moving the column is swallowed, so visibility is still restored.
			If Me.Position < c.Table.Columns.Count Then
				If c.Position <> Me.Position Then changed = True
				c.Position = Me.Position
			End If
		Catch ignore As Exception
		End Try
		' Visible equal to Hidden means the stored state disagrees with the grid, for example
		' Visible True with Hidden True, so visibility is flipped and counted as a change.
		If c.Visible = Me.Hidden Then
			c.Visible = Not Me.Hidden
			changed = True
		End If
		Return changed
	End Function
	
	Public Key As String
	Public Width As Integer
	Public Position As Integer
	Public Hidden As Boolean
End Structure

''' <summary>
''' Mirrors a GridEXFilterCondition tree with columns stored by key and operators and values stored
''' as strings, so it can be compared and rebuilt on another table.
''' </summary>
Public Structure FilterCondition
	Implements IEquatable(Of FilterCondition)
	
	Sub New(c As GridEXFilterCondition)
		
		' A Nothing condition leaves every field at its default, giving an empty, disabled
		' condition.
		If c Is Nothing Then Return
		
		If c.Column IsNot Nothing Then
			Me.Key = c.Column.Key
		End If
		Me.ConditionOperator = c.ConditionOperator.ToString()
		If c.Value1 IsNot Nothing Then Me.Value1 = c.Value1.ToString()
		If c.Value2 IsNot Nothing Then Me.Value2 = c.Value2.ToString()
		If c.ValueColumn1 IsNot Nothing Then
			Me.KeyToCompare1 = c.ValueColumn1.Key
		End If
		If c.ValueColumn2 IsNot Nothing Then
			Me.KeyToCompare2 = c.ValueColumn2.Key
		End If
		Me.LogicalOperator = c.LogicalOperator.ToString
		Me.Negation = c.Negation
		' Nested conditions are copied recursively and Nothing entries are skipped; Children stays
		' Nothing when there are none.
		If c.Conditions IsNot Nothing AndAlso c.Conditions.Count > 0 Then
			Me.Children = c.Conditions _
				.Cast(Of GridEXFilterCondition)() _
				.Where(Function(cond) cond IsNot Nothing) _
				.Select(Function(cond) New FilterCondition(cond)).ToArray()
		End If
		Me.Enabled = c.Enabled
	End Sub
	
	''' <summary>
	''' Turns a stored string back into a typed value for the column. It becomes a DateTime when the
	''' column is a date column or the text ends in "00:00" and the text parses. Otherwise it
	''' becomes a Guid when the text has 36 characters or the column is Guid-typed and the text
	''' parses. In any other case the original string is returned.
	''' </summary>
	Private Function DeserializeValue(dc As GridEXColumn, value As String) As Object
		If (dc.DataTypeCode = TypeCode.DateTime OrElse dc.Type Is GetType(DateTime) _
			OrElse value.EndsWith("00:00")) Then
			Dim dt As DateTime
			If (DateTime.TryParse(value, dt)) Then Return dt
		End If
		' A 36-character string in hyphenated GUID form becomes a Guid even for a non-Guid column;
		' a failed parse falls through to returning the string.
		If (value.Length = 36 OrElse dc.Type Is GetType(Guid)) Then
			Try
				Return New Guid(value)
			Catch ex As Exception
			End Try
		End If
		Return value
	End Function
	
	''' <summary>
	''' Rebinds this condition onto c using the columns of t, returning False when the main column
	''' or a compare column is missing. Fields set before a failed compare-column lookup stay on c.
	''' </summary>
	Function Apply(c As GridEXFilterCondition, t As GridEXTable) As Boolean
		If Not t.Columns.Contains(Key) Then Return False
		c.Column = t.Columns(Key)
		c.Enabled = Enabled
		' Enum.Parse throws when the stored name is not a ConditionOperator member.
		If Not String.IsNullOrEmpty(ConditionOperator) Then c.ConditionOperator = CType([Enum].Parse(GetType(ConditionOperator), Me.ConditionOperator), ConditionOperator)
		If Value1 IsNot Nothing Then c.Value1 = Me.DeserializeValue(c.Column, Value1)
		If Value2 IsNot Nothing Then c.Value2 = Me.DeserializeValue(c.Column, Value2)
		If KeyToCompare1 IsNot Nothing Then
			If Not t.Columns.Contains(KeyToCompare1) Then Return False
			c.ValueColumn1 = t.Columns(KeyToCompare1)
		End If
		If KeyToCompare2 IsNot Nothing Then
			If Not t.Columns.Contains(KeyToCompare2) Then Return False
			c.ValueColumn2 = t.Columns(KeyToCompare2)
		End If
		c.Negation = Negation
		' Each child is built into a fresh GridEXFilterCondition and added with its own logical
		' operator; a child whose columns are missing is skipped instead of failing the parent.
		If Children IsNot Nothing AndAlso Children.Any() Then
			For Each cond In Children
				Dim newGridCond As New GridEXFilterCondition
				If Not cond.Apply(newGridCond, t) Then Continue For
				c.AddCondition(CType([Enum].Parse(GetType(LogicalOperator), cond.LogicalOperator), LogicalOperator), newGridCond)
			Next cond
		End If
		Return True
	End Function
	
	''' <summary>
	''' Compares every stored field, then compares the children pairwise in order. VB string =
	''' treats Nothing and an empty string as equal, and a Nothing child array equals an empty one.
	''' </summary>
	Public Overloads Function Equals(other As FilterCondition) As Boolean Implements IEquatable(Of FilterCondition).Equals
		If Me.ConditionOperator = other.ConditionOperator AndAlso _
			Me.Enabled = other.Enabled AndAlso _
			Me.Key = other.Key AndAlso _
			Me.KeyToCompare1 = other.KeyToCompare1 AndAlso _
			Me.KeyToCompare2 = other.KeyToCompare2 AndAlso _
			Me.LogicalOperator = other.LogicalOperator AndAlso _
			Me.Negation = other.Negation AndAlso _
			Me.Value1 = other.Value1 AndAlso _
			Me.Value2 = other.Value2 Then
			If (Me.Children Is Nothing OrElse Me.Children.Length = 0) Then
				Return (other.Children Is Nothing OrElse other.Children.Length = 0)
			End If
			If other.Children Is Nothing OrElse Me.Children.Length <> other.Children.Length Then Return False
			For i = 0 To Me.Children.Length - 1
				If Not (Me.Children(i).Equals(other.Children(i))) Then Return False
			Next
			Return True
		End If
		
		Return False
	End Function
	
	Public Key As String
	Public ConditionOperator As String
	Public Value1 As String
	Public Value2 As String
	Public KeyToCompare1 As String
	Public KeyToCompare2 As String
	Public LogicalOperator As String
	Public Children As FilterCondition()
	Public Negation As Boolean
	Public Enabled As Boolean
End Structure

''' <summary>
''' String and nullable copy of a GridEXFormatStyle; fields left unset leave the grid's own values
''' untouched on Apply.
''' </summary>
Public Structure FormatStyle
	
	Sub New(s As GridEXFormatStyle)
		Me.ForeColor = s.ForeColor.Name
		Me.BackColor = s.BackColor.Name
		Me.FontName = s.FontName
		Me.FontSize = s.FontSize
		' A concrete Font overrides the separate FontName and FontSize properties read just above.
		If s.Font IsNot Nothing Then
			Me.FontName = s.Font.Name
			Me.FontSize = s.Font.Size
		End If
		Me.Bold = GetState(s.FontBold)
		Me.Italic = GetState(s.FontItalic)
		Me.Underline = GetState(s.FontUnderline)
		Me.Strikeout = GetState(s.FontStrikeout)
	End Sub
	
	''' <summary>
	''' Accepts either exactly eight lowercase hex digits, read as ARGB, or anything else as a color
	''' name for Color.FromName. For example, "ff0000ff" gives alpha 255, red 0, green 0 and blue
	''' 255.
	''' </summary>
	Shared Function GetColor(colorName As String) As Color
		Dim argb As Integer
		If Regex.IsMatch(colorName, "^[0-9a-f]{8}$") AndAlso _
			Integer.TryParse(colorName, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, argb) Then
			Return Color.FromArgb(argb)
		End If
		Return Color.FromName(colorName)
	End Function
	
	''' <summary>
	''' Only fields captured with a value are written: empty strings, a zero font size and Nothing
	''' font flags leave s as it is.
	''' </summary>
	Sub Apply(s As GridEXFormatStyle)
		If Not String.IsNullOrEmpty(ForeColor) Then s.ForeColor = GetColor(ForeColor)
		If Not String.IsNullOrEmpty(BackColor) Then s.BackColor = GetColor(BackColor)
		If FontSize > 0 Then s.FontSize = FontSize
		If Not String.IsNullOrEmpty(FontName) Then s.FontName = FontName
		If Bold.HasValue Then s.FontBold = ToTriState(Bold.Value)
		If Italic.HasValue Then s.FontItalic = ToTriState(Italic.Value)
		If Underline.HasValue Then s.FontUnderline = ToTriState(Underline.Value)
		If Strikeout.HasValue Then s.FontStrikeout = ToTriState(Strikeout.Value)
	End Sub
	
	Shared Function ToTriState(b As Boolean) As TriState
		Return If(b, TriState.[True], TriState.[False])
	End Function
	
	''' <summary>
	''' Any state other than True or False falls out of the Select and returns Nothing, so Apply
	''' later leaves that font flag alone.
	''' </summary>
	Shared Function GetState(state As TriState) As Boolean?
		Select Case state
			Case TriState.[False] : Return False
			Case TriState.[True] : Return True
		End Select
	End Function
	
	Public ForeColor As String
	Public BackColor As String
	Public FontName As String
	Public FontSize As Single
	Public Bold As Boolean?
	Public Italic As Boolean?
	Public Underline As Boolean?
	Public Strikeout As Boolean?
	
End Structure


''' <summary>
''' A stored conditional format made of a FilterCondition, an optional target column key, a style
''' and a key.
''' </summary>
Public Structure FormatCondition
	
	''' <summary>
	''' Checks only the target column; the condition's own column is checked later by
	''' ApplyConditionWithoutStyle.
	''' </summary>
	Function CanApply(t As GridEXTable) As Boolean
		If Not String.IsNullOrEmpty(Me.TargetColumn) AndAlso Not t.Columns.Contains(Me.TargetColumn) Then Return False
		Return True
	End Function
	
	''' <summary>
	''' Copies the target column, key, enabled flag, condition column, values and operator onto c,
	''' returning False if a named column is missing. The values are assigned as the stored strings.
	''' </summary>
	Function ApplyConditionWithoutStyle(c As GridEXFormatCondition, t As GridEXTable) As Boolean
		If Not String.IsNullOrEmpty(Me.TargetColumn) Then
			If Not t.Columns.Contains(Me.TargetColumn) Then Return False
			c.TargetColumn = t.Columns(Me.TargetColumn)
		End If
		If Not String.IsNullOrEmpty(Me.Key) Then c.Key = Me.Key
		c.Enabled = Me.Condition.Enabled
		If Not String.IsNullOrEmpty(Me.Condition.Key) Then
			If Not t.Columns.Contains(Me.Condition.Key) Then Return False
			c.Column = t.Columns(Me.Condition.Key)
		End If
		If Me.Condition.Value1 IsNot Nothing Then
			c.Value1 = Me.Condition.Value1
		End If
		If Me.Condition.Value2 IsNot Nothing Then
			c.Value2 = Me.Condition.Value2
		End If
		If Not String.IsNullOrEmpty(Me.Condition.ConditionOperator) Then
			c.ConditionOperator = CType([Enum].Parse(GetType(ConditionOperator), Me.Condition.ConditionOperator), ConditionOperator)
		End If
		Return True
	End Function
	
	Sub ApplyStyle(c As GridEXFormatCondition)
		Me.Style.Apply(c.FormatStyle)
	End Sub
	
	Public Condition As FilterCondition
	Public TargetColumn As String
	Public Style As FormatStyle
	Public Key As String
	
End Structure

''' <summary>
''' Wraps one GridEXColumn for IGridColumnAdapter. Equality and hash code follow the wrapped
''' column's reference identity, so two adapters around the same column are equal, and an adapter
''' also equals the bare column.
''' </summary>
Public Structure JanusGridColumnAdapter
	Implements IGridColumnAdapter, IEquatable(Of GridEXColumn)
	
	Public Overrides Function ToString() As String
		If _col Is Nothing Then Return Me.GetType().ToString()
		Return _col.ToString
	End Function
	
	Public Overrides Function GetHashCode() As Integer
		If _col Is Nothing Then Return 0
		Return _col.GetHashCode
	End Function
	
	''' <summary>
	''' The right operand is Object, so an adapter can be compared with either another adapter or a
	''' GridEXColumn.
	''' </summary>
	Public Shared Operator =(obj1 As JanusGridColumnAdapter, obj2 As Object) As Boolean
		Return obj1.Equals(obj2)
	End Operator
	
	Public Shared Operator <>(obj1 As JanusGridColumnAdapter, obj2 As Object) As Boolean
		Return Not obj1.Equals(obj2)
	End Operator
	
	Public Overloads Overrides Function Equals(obj As Object) As Boolean
		If TypeOf obj Is JanusGridColumnAdapter Then
			Dim a = CType(obj, JanusGridColumnAdapter)
			Return Equals(a._col)
		End If
		Return TypeOf obj Is GridEXColumn AndAlso Equals(CType(obj, GridEXColumn))
	End Function
	
	Sub New(col As GridEXColumn)
		Me._col = col
	End Sub
	
	Public ReadOnly Property Column As GridEXColumn
		Get
			Return Me._col
		End Get
	End Property
	
	Public Property Caption As String Implements IGridColumnAdapter.Caption
		Get
			Return Me._col.Caption
		End Get
		Set(value As String)
			Me._col.Caption = value
		End Set
	End Property
	
	Public Property Tag As Object Implements IGridColumnAdapter.Tag
		Get
			Return Me._col.Tag
		End Get
		Set(value As Object)
			Me._col.Tag = value
		End Set
	End Property
	
	Public ReadOnly Property FriendlyName As String Implements IGridColumnAdapter.FriendlyName
		Get
			Return WellaBexApp.GetColumnFriendlyName(Me._col)
		End Get
	End Property
	
	Public ReadOnly Property Key As String Implements IGridColumnAdapter.Key
		Get
			Return Me._col.Key
		End Get
	End Property
	
	Public ReadOnly Property DataMember As String Implements IGridColumnAdapter.DataMember
		Get
			Return Me._col.DataMember
		End Get
	End Property
	
	''' <summary>
	''' Returns True for unbound columns that are hidden or whose GridEXView.GetFieldType is not
	''' CoreField; bound columns always return False.
	''' </summary>
	Public Function NeedReloadRow() As Boolean Implements IGridColumnAdapter.NeedReloadRow
		If Me._col.BoundMode = ColumnBoundMode.Unbound AndAlso (Not Me._col.Visible OrElse GridEXView.GetFieldType(Me._col) <> GridEXView.FieldType.CoreField) Then
			Return True
		End If
		Return False
	End Function
	
	Public ReadOnly Property DataType As Type Implements IGridColumnAdapter.DataType
		Get
			' For Object-typed columns with a key, the type is guessed from FormatString: "c"
			' gives Decimal, "d" or "g" gives DateTime, "@" gives String, and any pattern
			' containing # or 0, such as "#,##0.00", gives Double.
			Dim c = Me._col.DataTypeCode
			
			If c = TypeCode.[Object] AndAlso Not String.IsNullOrEmpty(Me._col.Key) Then
				Select Case Me._col.FormatString
					Case "c" : c = TypeCode.Decimal
					Case "d", "g" : c = TypeCode.DateTime
					Case "@" : c = TypeCode.[String]
					Case Else
						If Me._col.FormatString.IndexOfAny(New Char() {"#"c, "0"c}) >= 0 Then
							c = TypeCode.[Double]
						End If
				End Select
			End If
			' Every numeric type code collapses to Decimal, so the "#,##0.00" example ends as
			' Decimal; codes not listed give Object.
			Select Case c
				Case TypeCode.[Boolean] : Return GetType(Boolean)
				Case TypeCode.DateTime : Return GetType(DateTime)
				Case TypeCode.[String], TypeCode.[Char] : Return GetType(String)
				Case TypeCode.Byte, TypeCode.Decimal, TypeCode.[Double], TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.SByte, TypeCode.[Single], TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64
					Return GetType(Decimal)
			End Select
			Return GetType(Object)
		End Get
	End Property
	
	Public Property FormatString As String Implements IGridColumnAdapter.FormatString
		Get
			' A format string is only reported when the column formats through IFormattable;
			' otherwise the getter returns Nothing.
			If (Me._col.FormatMode = FormatMode.UseIFormattable) Then Return Me._col.FormatString
			Return Nothing
		End Get
		Set(value As String)
			Me._col.FormatString = value
			' Setting a non-empty format switches the column to IFormattable mode, so the getter
			' returns it afterwards.
			If Not String.IsNullOrEmpty(value) AndAlso Me._col.FormatMode <> FormatMode.UseIFormattable Then
				Me._col.FormatMode = FormatMode.UseIFormattable
			End If
		End Set
	End Property
	
	Private _col As GridEXColumn
	
	Private Overloads Function Equals(other As GridEXColumn) As Boolean Implements IEquatable(Of GridEXColumn).Equals
		Return Me._col Is other
	End Function
End Structure

Partial Public Structure JanusGridAdapter
	Implements IGridAdapter

	Sub New(grid As GridEX)
		Me._grid = grid
	End Sub

	''' <summary>
	''' Walks the root-table columns by display position. It drops keyless columns, checkbox columns
	''' and keys starting with "sortKey" in any case. Columns shown in the field chooser that are
	''' selectable or visible come first, and the rest follow only when includeAll is True. Union
	''' uses the adapter equality, so each column appears once.
	''' </summary>
	Public Function GetColumnsInOrder(includeAll As Boolean) As IEnumerable(Of IGridColumnAdapter) Implements IGridAdapter.GetColumnsInOrder
		Dim visibles As List(Of IGridColumnAdapter) = New List(Of IGridColumnAdapter)()
		Dim invisibles As List(Of IGridColumnAdapter) = New List(Of IGridColumnAdapter)()

		For i = 0 To Me._grid.RootTable.Columns.Count - 1
			Dim column As GridEXColumn = Me._grid.RootTable.Columns.GetColumnInPosition(i)
			If (Not String.IsNullOrEmpty(column.Key) AndAlso column.ColumnType <> ColumnType.CheckBox AndAlso Not column.Key.StartsWith("sortKey", StringComparison.OrdinalIgnoreCase)) Then
				If (column.ShowInFieldChooser AndAlso (column.Selectable OrElse column.Visible)) Then
					visibles.Add(New JanusGridColumnAdapter(column))
				ElseIf includeAll Then
					invisibles.Add(New JanusGridColumnAdapter(column))
				End If
			End If
		Next

		Return visibles.Union(invisibles)
	End Function

	Public Function CreateExtraColumn(data As GridColumnData) As IGridColumnAdapter Implements IGridAdapter.CreateExtraColumn
		' The "EXTRA_FIELD" tag is what IsExtraColumn tests; setting FormatString below also
		' switches the column to IFormattable mode.
		Dim col As New JanusGridColumnAdapter(New GridEXColumn(data.Key) With {.Tag = "EXTRA_FIELD"})
		If Not String.IsNullOrEmpty(data.Format) Then
			col.FormatString = data.Format
		End If
		col.Caption = data.Caption.Caption
		Return col
	End Function

	Public Function IsExtraColumn(col As IGridColumnAdapter) As Boolean Implements IGridAdapter.IsExtraColumn
		' CStr of a Nothing tag gives an empty string, so untagged columns return False.
		Return CStr(col.Tag) = "EXTRA_FIELD"
	End Function

	Private _grid As GridEX

	''' <summary>
	''' Exposes a list of GridEXRow as IGridRowAdapter values; each enumerator shares the same Rows
	''' list, which must be set before enumerating.
	''' </summary>
	Public Structure RowsAdapter
		Implements IEnumerable(Of IGridRowAdapter)

		Public Rows As List(Of GridEXRow)

		Private Function GetEnumerator() As IEnumerator(Of IGridRowAdapter) Implements IEnumerable(Of IGridRowAdapter).GetEnumerator
			Dim a As Enumerator = New Enumerator()
			a.Rows = Me.Rows
			Return a
		End Function

		Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
			Return Me.GetEnumerator()
		End Function

		Public NotInheritable Class Enumerator
			Implements IEnumerator(Of IGridRowAdapter)

			Public Rows As List(Of GridEXRow)

			''' <summary>
			''' Reset puts the index at -1 so the first MoveNext lands on row 0.
			''' </summary>
			Public Sub New()
				Me.Reset()
			End Sub

			''' <summary>
			''' Builds a new JanusGridRowAdapter on each read and is valid only after MoveNext has
			''' returned True.
			''' </summary>
			Public ReadOnly Property Current As IGridRowAdapter Implements IEnumerator(Of IGridRowAdapter).Current
				Get
					Dim r = New JanusGridRowAdapter()
					r.Row = Me.Rows(Me._idx)
					Return r
				End Get
			End Property

			Private ReadOnly Property IEnumerator_Current As Object Implements IEnumerator.Current
				Get
					Return Me.Current
				End Get
			End Property

			''' <summary>
			''' With three rows, MoveNext returns True for indexes 0, 1 and 2 and False at 3.
			''' </summary>
			Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
				Me._idx += 1
				Return Me._idx < Me.Rows.Count
			End Function

			Public Sub Reset() Implements IEnumerator.Reset
				Me._idx = -1
			End Sub

			Private _idx As Integer

			Public Sub Dispose() Implements IDisposable.Dispose
			End Sub
		End Class
	End Structure
End Structure

Friend Structure JanusGridRowAdapter
	Implements IGridRowAdapter

	Public ReadOnly Property DataObject As Object Implements IGridRowAdapter.DataObject
		Get
			Return Me.Row.DataRow
		End Get
	End Property

	''' <summary>
	''' Returns the value to show for column in this row. Unbound columns without a drop-down or
	''' value list take a precomputed value from dict when it holds one. Otherwise the grid cell is
	''' read: formatted, drop-down or value-list cells return their display text and put the raw
	''' value in valueOrg, and other cells return the raw value with valueOrg left Nothing.
	''' </summary>
	Public Function GetCellValue(column As IGridColumnAdapter, dict As Dictionary(Of IGridColumnAdapter, Object), ByRef valueOrg As Object) As Object Implements IGridRowAdapter.GetCellValue

		' column must be a JanusGridColumnAdapter, or the cast throws InvalidCastException.
		Dim col = CType(column, JanusGridColumnAdapter).Column
		valueOrg = Nothing

		If col.BoundMode = ColumnBoundMode.Unbound AndAlso dict IsNot Nothing AndAlso dict.ContainsKey(column) AndAlso col.DropDown Is Nothing AndAlso col.ValueList Is Nothing Then
			Return dict(column)
		End If

		Dim cell = Me.Row.Cells(col)
		' A row without a cell for this column yields Nothing, and valueOrg stays Nothing.
		If cell Is Nothing Then
			Return Nothing
		End If

		If cell.Value IsNot Nothing AndAlso (Not String.IsNullOrEmpty(cell.Column.FormatString) OrElse cell.Column.DropDown IsNot Nothing OrElse cell.Column.ValueList IsNot Nothing) Then
			valueOrg = cell.Value
			Return cell.Text
		End If

		Return cell.Value

	End Function

	Public Row As GridEXRow
End Structure

Public Class CustomizedGridEx
    Inherits WellaBex.WinControls.SafeGridEX

End Class
