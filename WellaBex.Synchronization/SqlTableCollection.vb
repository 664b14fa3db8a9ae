' Holds the column metadata of one table, indexed both by column name and by parameter name. Add
' fills both dictionaries together, and Clear empties both and sets the next TableName, so one
' instance can be reused table after table. Unknown names give Nothing from GetValueByColumnName
' and ParameterNameOf but an exception from GetValueByParameterName.
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Synchronization.Data
Imports System.Data.SqlTypes

Public Class SqlTableCollection
    Implements IEnumerable(Of SqlInfoSchemaColumn)
    ''' <summary>
    ''' Column lookups ignore case, so Name and NAME are the same key and cannot both be added.
    ''' </summary>
    Private columns As New Dictionary(Of String, SqlInfoSchemaColumn)(StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' Parameter lookups use the default comparer, so case must match exactly.
    ''' </summary>
    Private parameters As New Dictionary(Of String, SqlInfoSchemaColumn)
    Public Property TableName As String
    ''' <summary>
    ''' Dictionary.Add throws on a duplicate or null name. If only the parameter name is a
    ''' duplicate, the column entry has already been added when the exception is raised.
    ''' </summary>
    Sub Add(ByVal column As SqlInfoSchemaColumn)
        If column Is Nothing Then
            Throw New ArgumentNullException("column")
        End If
        columns.Add(column.ColumnName, column)
        parameters.Add(column.ParameterName, column)

    End Sub
    Sub Clear(ByVal newTableName As String)
        columns.Clear()
        parameters.Clear()
        TableName = newTableName
    End Sub
    ''' <summary>
    ''' Enumeration yields the columns in dictionary order, not sorted by Ordinal.
    ''' </summary>
    Private Function GetEnumerator() As IEnumerator(Of SqlInfoSchemaColumn) Implements IEnumerable(Of SqlInfoSchemaColumn).GetEnumerator
        Return columns.Values.GetEnumerator
    End Function
    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return columns.Values.GetEnumerator
    End Function

    Public Function GetValueByColumnName(ByVal columnName As String) As SqlInfoSchemaColumn
        Dim column As SqlInfoSchemaColumn = Nothing
        ' A null columnName throws from TryGetValue rather than returning Nothing.
        If Not columns.TryGetValue(columnName, column) Then
            Return Nothing
        End If
        Return column
    End Function
    ''' <summary>
    ''' Unlike the column lookup, an unknown parameter name raises InvalidOperationException.
    ''' </summary>
    Public Function GetValueByParameterName(ByVal parameterName As String) As SqlInfoSchemaColumn
        Dim column As SqlInfoSchemaColumn = Nothing
        If Not parameters.TryGetValue(parameterName, column) Then
            Throw New InvalidOperationException
        End If
        Return column
    End Function
    Function ParameterNameOf(ByVal columnName As String) As String
        Dim column As SqlInfoSchemaColumn = Nothing
        columns.TryGetValue(columnName, column)
        If column IsNot Nothing Then
            Return column.ParameterName
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Counts columns only, which matches the parameter count while every Add has succeeded.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return If(columns IsNot Nothing, columns.Count, 0)
        End Get
    End Property
End Class
''' <summary>
''' Both ColumnName and ParameterName must be set before SqlTableCollection.Add, because each is
''' used as a dictionary key.
''' </summary>
Public Class SqlInfoSchemaColumn
    Public Property ColumnName As String
    Public Property DefaultValueExpression As String
    Public Property MaxLength As Integer
    Public Property Ordinal As Integer
    Public Property ParameterName As String
    Public Property Precision As Byte
    Public Property Scale As Byte
    Public Property SqlDbType As SqlDbType
    Public Property IsRequired As Boolean
    Public Property CreateType As String
End Class
