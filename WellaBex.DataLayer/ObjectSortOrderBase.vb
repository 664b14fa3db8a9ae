' Holds an ordered list of sort fields with their directions, and turns that list into either an
' SQL ORDER BY clause or an IComparer. lFields and lSort are parallel lists that Add keeps in
' step. Subclasses supply the table name, the mapping from field to property, and the column text
' for each field.
Imports System.Reflection
Imports WellaBex.CommonData

<Serializable()>
Public MustInherit Class ObjectSortOrderBase
#Region "base class members"

    Protected ReadOnly lFields As New List(Of Integer)
    Protected ReadOnly lSort As New List(Of FieldSortMode)
    ''' <summary>
    ''' When this is set, CreateComparer returns it instead of building a comparer from the field
    ''' list.
    ''' </summary>
    Public Comparer As IComparer
    Public MustOverride ReadOnly Property TableName() As String

    Protected Sub New()
    End Sub

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return Not lFields.Any()
        End Get
    End Property

    ''' <summary>
    ''' Builds a new comparer on each call without storing it. Fields for which GetProperty returns
    ''' Nothing are dropped, so the comparer can have fewer keys than ToSQL writes.
    ''' </summary>
    Public Overridable Function CreateComparer(ByVal type As Type) As IComparer
        If Comparer IsNot Nothing Then
            Return Comparer
        End If

        Dim lProps As New List(Of PropertyInfo)
        Dim lNewSort As New List(Of FieldSortMode)
        For i As Integer = 0 To lFields.Count - 1
            If lSort(i) <> FieldSortMode.None Then
                Dim pi As PropertyInfo = GetProperty(type, lFields(i))
                If pi IsNot Nothing Then
                    lProps.Add(pi)
                    lNewSort.Add(lSort(i))
                End If
            End If
        Next

        Dim cmp As New GenericSortOrder
        cmp.lSort = lNewSort.ToArray
        cmp.lProps = lProps.ToArray
        Return cmp
    End Function

    Protected Sub Add(ByVal field As Integer, ByVal sort As FieldSortMode)
        ' A repeated field is ignored and keeps its first direction. This check runs before the
        ' None check, so a repeated field passed with None does not throw.
        If lFields.Contains(field) Then Exit Sub
        If sort = FieldSortMode.None Then
            Throw New ArgumentException("none")
        End If
        lFields.Add(field)
        lSort.Add(sort)
    End Sub

    Public Function ToSQL() As String
        Dim field As Integer
        Dim sb As New Text.StringBuilder
        For i As Integer = 0 To lFields.Count - 1
            field = lFields(i)
            ' An empty list gives an empty string. Otherwise the text starts with a space, so it
            ' can be appended directly to a query.
            If sb.Length = 0 Then
                sb.Append(" ORDER BY ")
            Else
                sb.Append(","c)
            End If
            AppendOrderByField(sb, field)
            Select Case lSort(i)
                Case FieldSortMode.Ascending
                    sb.Append(" ASC")
                Case FieldSortMode.Descending
                    sb.Append(" DESC")
                Case Else
                    ' Add rejects None, so this is reached only for directions other than
                    ' Ascending, Descending and None.
                    Throw New NotSupportedException(lSort(i).ToString)
            End Select
        Next
        Return sb.ToString
    End Function

    Public Overrides Function ToString() As String
        Return ToSQL()
    End Function

    Protected MustOverride Function GetProperty(ByVal type As Type, ByVal fieldValue As Integer) As PropertyInfo

    Protected MustOverride Sub AppendOrderByField(ByVal sb As Text.StringBuilder, ByVal fieldValue As Integer)

#End Region

End Class
