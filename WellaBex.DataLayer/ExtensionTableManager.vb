Imports System.Data
Imports WellaBex.DAL

''' <summary>
''' Describes and fills the extension tables of the local database: parent table "Accounts" with
''' extension type "Ext" gives table Accounts_Ext keyed by Ext_AccountId, and field F becomes the
''' columns Ext_F (value) and Ext_F_f (text).
''' </summary>
Public Class ExtensionTableManager

    Private ReadOnly Property Engine() As IDbEngineInfo
        Get
            Dim res As IDbEngineInfo = Nothing
            GCF.GetService(Of IDbEngineInfo)(res, True)
            Return res
        End Get
    End Property

    Private Shared Function GetTableName(parentTable As String, extensionType As String) As String
        Return parentTable & "_" & extensionType
    End Function

    Private Shared Function GetKeyName(extensionType As String, pkFieldName As String) As String
        Return extensionType & "_" & pkFieldName
    End Function

    Public Function CreateExtensionTableInfo(parentTable As String, extensionType As String, pkFieldName As String,
                                             fields As IEnumerable(Of DatabaseFieldInfo),
                                             extraFields As IEnumerable(Of DatabaseFieldInfo)) As ExtensionTableInfo
        Dim res As New ExtensionTableInfo With {
            .TableName = GetTableName(parentTable, extensionType),
            .ExtKeyName = GetKeyName(extensionType, pkFieldName)
        }
        If fields IsNot Nothing Then
            For Each field As DatabaseFieldInfo In fields
                res.List.Add(New ExtendedFieldInfoWorker(Engine, res.TableName, extensionType, field))
            Next
        End If
        If extraFields IsNot Nothing Then
            For Each field As DatabaseFieldInfo In extraFields
                res.Extra.Add(CreateExtensionTableFieldInfoWorker(res, field))
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' A worker for a column named as the field itself, without the extension prefix.
    ''' </summary>
    Public Function CreateExtensionTableFieldInfoWorker(info As ExtensionTableInfo, field As DatabaseFieldInfo) As ExtendedFieldInfoWorker
        Return New ExtendedFieldInfoWorker(Engine, info.TableName, Nothing, field)
    End Function

    ''' <summary>
    ''' Without a key, adds an empty row for every parent row that has none. With a key, writes
    ''' the fields' values (DataValue) and texts (LegacyValue) of that row, skipping fields with no
    ''' value when ignoreNullFields is set: an update first, or an insert when treatAsNew is set or
    ''' the update found no row.
    ''' </summary>
    Public Function UpdateExtensionTable(key As Guid?, parentTable As String, extensionType As String, pkFieldName As String,
                                         fields As IEnumerable(Of DatabaseFieldAndValue), ignoreNullFields As Boolean,
                                         treatAsNew As Boolean) As Boolean
        Dim tableName As String = GetTableName(parentTable, extensionType)
        Dim keyName As String = GetKeyName(extensionType, pkFieldName)
        Dim succeeded As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            If Not key.HasValue Then
                cmd.ExecuteNonQuery(String.Format("INSERT INTO {0} ({1}) SELECT p.{2} FROM {3} p WHERE NOT EXISTS (SELECT * FROM {0} e WHERE e.{1}=p.{2})",
                                                  tableName, keyName, pkFieldName, parentTable), CommandType.Text, succeeded)
                Return succeeded
            End If

            cmd.AddParameter("@key", key.Value)
            Dim columns As New List(Of String)
            Dim index As Integer = 0
            If fields IsNot Nothing Then
                For Each field As DatabaseFieldAndValue In fields
                    If ignoreNullFields AndAlso field.DataValue Is Nothing Then Continue For
                    Dim column As String = New ExtendedFieldInfoWorker(Engine, tableName, extensionType, field.FieldInfo).ColumnName
                    cmd.AddParameter("@v" & index, If(field.DataValue, DBNull.Value))
                    cmd.AddParameter("@f" & index, field.LegacyValue)
                    columns.Add(column)
                    index += 1
                Next
            End If

            If Not treatAsNew AndAlso columns.Count > 0 Then
                Dim sets As New List(Of String)
                For i As Integer = 0 To columns.Count - 1
                    sets.Add(String.Format("{0}=@v{1},{0}_f=@f{1}", columns(i), i))
                Next
                Dim affected As Integer = cmd.ExecuteNonQuery(String.Format("UPDATE {0} SET {1} WHERE {2}=@key", tableName, String.Join(",", sets), keyName),
                                                              CommandType.Text, succeeded)
                If affected > 0 Then Return succeeded
            End If

            Dim names As New List(Of String) From {keyName}
            Dim values As New List(Of String) From {"@key"}
            For i As Integer = 0 To columns.Count - 1
                names.Add(columns(i))
                names.Add(columns(i) & "_f")
                values.Add("@v" & i)
                values.Add("@f" & i)
            Next
            cmd.ExecuteNonQuery(String.Format("INSERT INTO {0} ({1}) VALUES ({2})", tableName, String.Join(",", names), String.Join(",", values)),
                                CommandType.Text, succeeded)
            Return succeeded
        End Using
    End Function

End Class
