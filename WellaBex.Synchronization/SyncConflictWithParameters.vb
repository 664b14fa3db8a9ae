' Extends the sync framework's SyncConflict with the table name and the parameters of the command
' involved. Each QueryParameter takes the parameter's name, DbType and value when it is
' constructed, and they cannot be changed afterwards.
Imports Microsoft.Synchronization.Data

Public Class SyncConflictWithParameters
    Inherits SyncConflict
    Public Property TableName As String
    Public Property Parameters As QueryParameter()
End Class
Public Structure QueryParameter
    Private ReadOnly _name As String
    Private ReadOnly _dataType As DbType
    Private ReadOnly _value As Object
    ''' <summary>
    ''' A Nothing sqlPar raises NullReferenceException, and the parameterless default leaves Name
    ''' and Value as Nothing.
    ''' </summary>
    Public Sub New(ByVal sqlPar As Common.DbParameter)
        Me._name = sqlPar.ParameterName
        Me._dataType = sqlPar.DbType
        Me._value = sqlPar.Value
    End Sub
    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property
    Public ReadOnly Property DataType As DbType
        Get
            Return _dataType
        End Get
    End Property
    Public ReadOnly Property Value As Object
        Get
            Return _value
        End Get
    End Property

End Structure
