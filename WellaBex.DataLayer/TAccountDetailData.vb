' Stores one account's value for one detail field in AccountDetailData, as text plus an optional
' number and an optional date. Insert and Update call into each other: Update falls back to Insert
' while the id is empty. Insert first looks for an existing row with the same account and field,
' and if it finds one it updates that row on the same command through UpdateInner. The Select
' methods return ExclusiveDataReader results built from the SQL_SELECT column list, and Delete
' runs only when CheckAllowDeleteObj allows it. Unlike the other classes here, this one does not
' report changes to DataSyncHelper.
Imports System
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Marked serializable so instances can go through serialization; every field is a value type, a
''' string or a nullable, so all of them serialize.
''' </summary>
<Serializable()> _
Public NotInheritable Class TAccountDetailData

#Region "Internal Data"
    ''' <summary>
    ''' Empty until the row is saved or looked up. Insert and Update both branch on it being
    ''' Guid.Empty, and a failed Insert resets it to empty.
    ''' </summary>
    Private _detailDataId As Guid
    Private _detailFieldId As Guid
    Private _accountId As Guid
    ''' <summary>
    ''' May hold Nothing; the Data property hides that by returning an empty string.
    ''' </summary>
    Private _data As String
    ''' <summary>
    ''' NumericData and DateData are nullable, so an unset value stays distinct from zero or a
    ''' default date.
    ''' </summary>
    Private _NumericData As Decimal?
    Private _DateData As Date?
#End Region

#Region "Properties"
    Public Property AccountDetailDataId() As System.Guid
        Get
            Return _detailDataId
        End Get
        Set(ByVal Value As System.Guid)
            _detailDataId = Value
        End Set
    End Property

    Public Property AccountDetailFieldId() As System.Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As System.Guid)
            _detailFieldId = Value
        End Set
    End Property

    Public Property AccountId() As System.Guid
        Get
            Return _accountId
        End Get
        Set(ByVal Value As System.Guid)
            _accountId = Value
        End Set
    End Property

    Public Property Data() As String
        Get
            ' Null and empty both come back as "", so Insert and UpdateInner always pass a
            ' non-null string to AddParameterNotNull.
            If String.IsNullOrEmpty(_data) Then Return ""
            Return _data
        End Get
        Set(ByVal Value As String)
            _data = Value
        End Set
    End Property


    Public Property NumericData() As Decimal?
        Get
            Return _NumericData
        End Get
        Set(ByVal Value As Decimal?)
            _NumericData = Value
        End Set
    End Property

    Public Property DateData() As Date?
        Get
            Return _DateData
        End Get
        Set(ByVal Value As Date?)
            _DateData = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Shared column list for SelectOne, SelectAll and SelectForAccount; the trailing space lets
    ''' callers append a WHERE clause directly. Readers built on it also return Notes, LastEditDate
    ''' and CreationDate, which this class has no fields for.
    ''' </summary>
    Const SQL_SELECT As String = "SELECT  AccountDetailDataId, AccountId, Data,AccountDetailFieldId,Notes,NumericData,DateData,LastEditDate,CreationDate From AccountDetailData "

    ''' <summary>
    ''' Deletes one row by id only when CheckAllowDeleteObj allows it. typeid and userid go only to
    ''' the helper's Commit, which runs after the DELETE reports success and while the command is
    ''' still open. Returns False when the delete is not allowed or the DELETE fails.
    ''' </summary>
    Public Shared Function Delete(ByVal DetailDataId As System.Guid, ByVal typeid As Guid, ByVal userid As Guid) As Boolean
        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(DetailDataId)
        If oHelper.Allowed Then
            Dim Res As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
                oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
                oDatabaseHelper.ExecuteNonQuery("DELETE FROM [AccountDetailData] WHERE [AccountDetailDataId]=@i_DetailDataId", CommandType.Text, Res)
                If Res Then
                    oHelper.Commit(typeid, userid)
                    Return True
                End If
            End Using
        End If
        Return False
    End Function


    ''' <summary>
    ''' Saves this value either as a new row or as an update to the existing row for the same
    ''' account and field. Example: _detailDataId is empty and a row already exists for this
    ''' AccountId and AccountDetailFieldId; the lookup fills _detailDataId with that row's id, and
    ''' UpdateInner overwrites the row instead of inserting a second one.
    ''' </summary>
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim Res As Boolean = False
            ' These two parameters are added before the branch because both the lookup query and
            ' the INSERT use them.
            oDatabaseHelper.AddParameter("@i_DetailFieldId", _detailFieldId)
            oDatabaseHelper.AddParameter("@i_AccountId", _accountId)
            If _detailDataId = Guid.Empty Then
                _detailDataId =
                DatabaseHelper.CastToGuid(oDatabaseHelper.ExecuteScalar("Select AccountDetailDataId from AccountDetailData Where AccountId=@i_AccountId And AccountDetailFieldId=@i_DetailFieldId"))
                ' Reuses the open command, so UpdateInner runs with the parameters already added
                ' above.
                If _detailDataId <> Guid.Empty Then Return UpdateInner(oDatabaseHelper)
            End If
            ' Reached with an empty id for a new account and field pair, or with an id the caller
            ' assigned; AddID receives the id in both cases.
            oDatabaseHelper.AddID("@i_Id", _detailDataId)
            oDatabaseHelper.AddParameterNotNull("@i_Data", Data)
            ' One timestamp feeds both LastEditDate and CreationDate, so a fresh row shows
            ' identical values.
            Dim Now1 As Date = Date.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", Now1)
            oDatabaseHelper.AddParameter("@Creation", Now1)
            oDatabaseHelper.AddParameter("@i_NumericData", NumericData)
            oDatabaseHelper.AddParameter("@i_DateData", DateData)
            ' A callback that calls Update for this object is passed to the helper together with
            ' the INSERT; the helper decides when to invoke it.
            oDatabaseHelper.ExecuteNonQuery(
                                            "INSERT INTO [AccountDetailData] ([AccountDetailDataId],[AccountDetailFieldId],[AccountId],[Data],[DateData],[NumericData],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DetailFieldId,@i_AccountId,@i_Data,@i_DateData,@i_NumericData,@LastEdit,@Creation)",
                                            Function() Me.Update(parentItem), Res)
            ' Clearing the id after a failure means a later Update call goes back through Insert
            ' rather than updating a row that was never written.
            If Not Res Then
                _detailDataId = Guid.Empty
            End If
            Return Res
        End Using
    End Function

    ''' <summary>
    ''' Returns a reader over the rows whose AccountDetailDataId equals the given id.
    ''' </summary>
    Public Shared Function SelectOne(ByVal DetailDataId As System.Guid) As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
            Return oDatabaseHelper.ExecuteReader(SQL_SELECT & " WHERE (AccountDetailData.[AccountDetailDataId]=@i_DetailDataId)", CommandType.Text, Res)
        End Using
    End Function

    ''' <summary>
    ''' Builds a WHERE clause from two optional parts. One is an account-id filter, added when ids
    ''' is not Nothing. The other keeps only rows whose text is set and not '', or whose number or
    ''' date is set. With neither part, s stays empty and every row is read.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As HashSet(Of Guid), ByVal nonEmptyOnly As Boolean) As ExclusiveDataReader
        Try
            Dim Res As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim s As String = ""
                If ids IsNot Nothing Then DatabaseHelper.AppendWhereIDs(s, "AccountDetailData.AccountId", ids)
                If nonEmptyOnly Then DatabaseHelper.AddWhereAnd(s, "(Not Data is null and Data<>'') Or not NumericData is null or not DateData is null")
                ' The WHERE keyword is added only when a condition was appended, so an empty s
                ' leaves a plain SELECT.
                If s.Length > 0 Then s = " WHERE " + s
                Return oDatabaseHelper.ExecuteReader(SQL_SELECT & s, CommandType.Text, Res)
            End Using
        Catch ex As AccessViolationException
            If ids Is Nothing Then Throw
            Return SelectAll(Nothing, nonEmptyOnly)
        End Try
    End Function

    ''' <summary>
    ''' Works like SelectAll with an account filter but without the non-empty condition, and uses
    ''' its own column list in a different order. ids is passed to AppendWhereIDs even when it is
    ''' Nothing.
    ''' </summary>
    Public Shared Function SelectAllValues(ByVal ids As HashSet(Of Guid)) As ExclusiveDataReader
        Try
            Dim res As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim s As String = ""
                DatabaseHelper.AppendWhereIDs(s, "AccountDetailData.AccountId", ids)
                If s.Length > 0 Then s = " WHERE " + s
                Return oDatabaseHelper.ExecuteReader("SELECT AccountDetailDataId,AccountDetailFieldId,AccountId, Data,Notes,NumericData,DateData,LastEditDate,CreationDate FROM AccountDetailData " + s)
            End Using
        Catch ex As AccessViolationException
            If ids Is Nothing Then Throw
            Return SelectAllValues(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Reads every stored value row for one account, with no ordering requested.
    ''' </summary>
    Public Shared Function SelectForAccount(ByVal accountId As System.Guid) As ExclusiveDataReader

        Dim res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_AccountId", accountId)
            Return oDatabaseHelper.ExecuteReader(SQL_SELECT & " Where AccountId = @i_AccountId", CommandType.Text, res)
        End Using
    End Function

    ''' <summary>
    ''' Falls back to Insert while the id is empty. Otherwise it opens its own command and hands it
    ''' to UpdateInner, which Insert also uses when it finds an existing row.
    ''' </summary>
    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        If _detailDataId = Guid.Empty Then Return Insert(parentItem)
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Return UpdateInner(oDatabaseHelper)
        End Using
    End Function

    Private Function UpdateInner(ByVal oDatabaseHelper As CommandHelper) As Boolean
        Dim Res As Boolean = False
        oDatabaseHelper.AddParameter("@i_DetailDataId", _detailDataId)
        oDatabaseHelper.AddParameter("@i_DetailFieldId", _detailFieldId)
        oDatabaseHelper.AddParameter("@i_AccountId", _accountId)
        oDatabaseHelper.AddParameterNotNull("@i_Data", Data)
        oDatabaseHelper.AddParameter("@i_NumericData", NumericData)
        oDatabaseHelper.AddParameter("@i_DateData", DateData)
        oDatabaseHelper.AddTimestamp()
        oDatabaseHelper.ExecuteNonQuery("UPDATE [AccountDetailData] SET [AccountDetailFieldId] = @i_DetailFieldId,[Data] = @i_Data,[AccountId] = @i_AccountId,[LastEditDate]=@LastEditDate,[NumericData]=@i_NumericData,[DateData]=@i_DateData WHERE [AccountDetailDataId] = @i_DetailDataId", CommandType.Text, Res)
        Return Res
    End Function

#End Region

End Class
