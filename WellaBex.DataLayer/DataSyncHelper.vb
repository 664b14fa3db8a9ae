' Forwards insert, update, delete and sub-object events from data objects to an upload-packet
' service, keyed by table name and id. Every public Register method checks Enabled before
' forwarding; RegisterUpsert gets that check from the RegisterUpdate it calls. Enabled resolves
' the service once and requires both that it exists and that it reports itself enabled. Table
' names come from GetTableName, which reads TableNameAttribute or derives the name from the type,
' and caches the result per type. Guid-keyed operations are dropped when the id is Guid.Empty;
' integer-keyed ones are passed on as given.
Imports System.Collections.Generic
Imports WellaBex.CommonData
''' <summary>
''' Overrides the table name GetTableName would derive. GetTableName reads it with inherit set to
''' False, so a subclass does not pick up its base class's table name.
''' </summary>
<AttributeUsage(AttributeTargets.Class Or AttributeTargets.Struct)> _
Public NotInheritable Class TableNameAttribute
    Inherits Attribute

    Public Property TableName As String
    Public Sub New(ByVal tableName As String)
        Me.TableName = tableName
    End Sub
End Class
Public Class DataSyncHelper
    Private Shared _uploadService As IDbUploadPacketService
    ''' <summary>
    ''' Per-type cache of resolved table names, filled by GetTableName on the first lookup for each
    ''' type.
    ''' </summary>
    Private Shared ReadOnly dictTableName As New Dictionary(Of Type, String)

    Public Shared Sub RegisterDelete(ByVal source As IHasId)
        ' Uses the object's runtime type, so a subclass maps to its own table name rather than the
        ' declared one.
        If Enabled Then RegisterDelete(source.GetType, source.Id)
    End Sub


    Public Shared Sub RegisterDelete(ByVal targetType As Type, ByVal id As Guid)
        If Enabled Then
            RegisterOperation(GetTableName(targetType), id, DataOperation.Delete, Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' The table comes from the element type T, not the array type. The whole array goes as the
    ''' data of one SubObject operation under the given id.
    ''' </summary>
    Public Shared Sub RegisterArray(Of T)(ByVal id As Guid, ByVal data As T())
        If Enabled Then RegisterSubObject(GetType(T), id, data)
    End Sub
    Public Shared Sub RegisterSubObject(ByVal type As Type, ByVal id As Guid, ByVal data As Object)
        If Enabled Then RegisterOperation(GetTableName(type), id, DataOperation.SubObject, data, Nothing)
    End Sub

    Public Shared Sub RegisterInsert(ByVal source As IHasId, ByVal parentItem As IHasAuditInfo)
        If Enabled Then
            RegisterOperation(GetTableName(source.GetType()), source.Id, DataOperation.Insert, source, parentItem)
        End If

    End Sub

    Public Shared Sub RegisterInsert(ByVal source As IHasId, ByVal parentItem As IContainsFields)
        If Enabled Then
            RegisterOperation(GetTableName(source.GetType()), source.Id, DataOperation.Insert, source, parentItem)
        End If

    End Sub

    Public Shared Sub RegisterInsert(ByVal type As Type, ByVal id As Integer, ByVal sourceObject As Object)
        If Enabled Then
            RegisterOperation(GetTableName(type), id, DataOperation.Insert, sourceObject)
        End If
    End Sub


    Public Shared Sub RegisterUpdate(ByVal type As Type, ByVal id As Integer, ByVal sourceObject As Object)
        If Enabled Then
            RegisterOperation(GetTableName(type), id, DataOperation.Update, sourceObject)
        End If
    End Sub

    Public Shared Sub RegisterDelete(ByVal type As Type, ByVal id As Integer)
        If Enabled Then
            RegisterOperation(GetTableName(type), id, DataOperation.Delete, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Registers a plain Update rather than a distinct operation.
    ''' </summary>
    Public Shared Sub RegisterUpsert(ByVal source As IHasId, ByVal parentItem As IContainsFields)
        RegisterUpdate(source, parentItem)
    End Sub

    Public Shared Sub RegisterUpdate(ByVal source As IHasId, ByVal parentItem As IHasAuditInfo)
        If Enabled Then
            RegisterOperation(GetTableName(source.GetType()), source.Id, DataOperation.Update, source, parentItem)
        End If
    End Sub

    Public Shared Sub RegisterUpdate(ByVal source As IHasId, ByVal parentItem As IContainsFields)
        If Enabled Then
            RegisterOperation(GetTableName(source.GetType()), source.Id, DataOperation.Update, source, parentItem)
        End If
    End Sub

    ''' <summary>
    ''' With no TableNameAttribute, a leading capital T is stripped from the type name, so
    ''' TAccountAttachments maps to AccountAttachments and TDeletedObjects to DeletedObjects. Any
    ''' other name, including one starting with a lowercase t, is used unchanged. The first result
    ''' for a type is stored and reused on later calls.
    ''' </summary>
    Private Shared Function GetTableName(ByVal sourceType As Type) As String
        If Not dictTableName.ContainsKey(sourceType) Then
            Dim attr = CType(sourceType.GetCustomAttributes(GetType(TableNameAttribute), False), TableNameAttribute())
            Dim rv As String
            If attr.Length > 0 Then
                rv = attr(0).TableName
            Else
                rv = sourceType.Name
                If rv.Chars(0) = "T"c Then
                    rv = rv.Substring(1)
                End If
            End If
            dictTableName(sourceType) = rv
            Return rv
        Else
            Return dictTableName(sourceType)
        End If
    End Function

    ''' <summary>
    ''' The service is resolved lazily and then kept; with none registered it stays Nothing (as the
    ''' sync provider and the update check treat it) and the upload counts as disabled.
    ''' </summary>
    Private Shared ReadOnly Property UploadService As IDbUploadPacketService
        Get
            If _uploadService Is Nothing Then
                Try
                    WellaBex.GCF.GetService(_uploadService, True)
                Catch
                    Throw
                End Try
            End If
            Return _uploadService
        End Get
    End Property
    Public Shared ReadOnly Property Enabled As Boolean
        Get
            ' Short-circuits to False when no service was resolved, so no Register path reaches
            ' UploadService.RegisterOperation with Nothing.
            Return UploadService IsNot Nothing AndAlso UploadService.Enabled
        End Get
    End Property

    ''' <summary>
    ''' Takes the table name directly, bypassing GetTableName and its cache.
    ''' </summary>
    Public Shared Sub RegisterSubObject(ByVal tableName As String, ByVal id As Guid, ByVal sourceObject As Object)
        If Enabled Then RegisterOperation(tableName, id, DataOperation.SubObject, sourceObject, Nothing)
    End Sub

    Private Shared Sub RegisterOperation(ByVal tableName As String, ByVal id As Guid, ByVal op As DataOperation, ByVal sourceObject As Object, ByVal parentItem As Object)
        ' An empty Guid id is dropped silently, so an object whose Id is still Guid.Empty produces
        ' no operation.
        If id <> Guid.Empty Then
            UploadService.RegisterOperation(tableName, id, op, sourceObject, parentItem)
        End If
    End Sub
    ''' <summary>
    ''' There is no id check here, so an integer id of 0 is forwarded like any other.
    ''' </summary>
    Private Shared Sub RegisterOperation(ByVal tableName As String, ByVal id As Integer, ByVal op As DataOperation, ByVal sourceObject As Object)

        UploadService.RegisterOperation(tableName, id, op, sourceObject)

    End Sub
End Class
