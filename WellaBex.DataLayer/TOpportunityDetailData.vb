' Stores per-opportunity values of detail fields in OpportunityDetailData as text, a nullable date
' and a nullable number, keyed by the pair of opportunity and detail field. Insert works as an
' upsert: with no id set, it first looks up a row for the same pair and, if found, updates that
' row through UpdateInner on the same command helper. Update in turn falls back to Insert while
' the id is still Guid.Empty. All selects share SQL_SELECT and return an open ExclusiveDataReader
' to the caller. No change in this file is reported to DataSyncHelper.
#If Not ParentItem Then
Imports WellaBex.DataLayer.DatabaseHelper
Imports WellaBex.CommonData

Public NotInheritable Class TOpportunityDetailData

#Region "Properties"
    Private _detailDataId As Guid
    Public Property OpportunityDetailDataId() As Guid
        Get
            Return _detailDataId
        End Get
        Set(ByVal value As Guid)
            _detailDataId = value
        End Set
    End Property

    Private _detailFieldId As Guid
    Public Property OpportunityDetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal value As Guid)
            _detailFieldId = value
        End Set
    End Property


    Private _opportunityId As Guid
    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As Guid)
            _opportunityId = value
        End Set
    End Property

    Private _data As String
    Public Property Data() As String
        Get
            ' Null and empty both read back as "", so Insert and UpdateInner hand
            ' AddParameterNotNull a non-null string.
            If String.IsNullOrEmpty(_data) Then Return ""
            Return _data
        End Get
        Set(ByVal value As String)
            _data = value
        End Set
    End Property


    Private _DateData As Nullable(Of DateTime)
    Public Property DateData() As Nullable(Of DateTime)
        Get
            Return _DateData
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _DateData = value
        End Set
    End Property

    Private _NumericData As Nullable(Of Decimal)
    Public Property NumericData() As Nullable(Of Decimal)
        Get
            Return _NumericData
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _NumericData = value
        End Set
    End Property

#End Region

#Region "Member Functions"
    ''' <summary>
    ''' Commit runs inside the Using block right after the statement, whatever oRetVal holds. The
    ''' result is returned from inside the block, so the helper is still disposed, and no sync
    ''' record is written.
    ''' </summary>
    Public Shared Function Delete(ByVal DetailDataId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim oDeleteHelper As DeleteHelper = (DatabaseHelper.Instance.CheckAllowDelete(DetailDataId))
        If Not oDeleteHelper.Allowed Then Return False

        Dim oRetVal As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [OpportunityDetailData] WHERE [OpportunityDetailDataId]=@i_DetailDataId", CommandType.Text, oRetVal)
            oDeleteHelper.Commit(args)
            Return oRetVal
        End Using
    End Function

#Region "Insert"

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailFieldId", _detailFieldId)
            oDatabaseHelper.AddParameter("@i_OpportunityId", _opportunityId)
            ' Example: with no id set and a stored row for opportunity A and field F, that row's
            ' id is taken and the call becomes an update of it. When no row matches, the scalar is
            ' Nothing, which DirectCast unboxes to Guid.Empty, and execution goes on to the
            ' insert.
            If _detailDataId = Guid.Empty Then
                _detailDataId = DirectCast(oDatabaseHelper.ExecuteScalar("Select OpportunityDetailDataId from OpportunityDetailData Where OpportunityId=@i_OpportunityId " & _
                                                           "And OpportunityDetailFieldId=@i_DetailFieldId"), Guid)
                ' UpdateInner receives this same command helper, so the update runs on the command
                ' created above instead of a new one.
                If _detailDataId<>Guid.Empty Then Return UpdateInner(oDatabaseHelper)
            End If

            ' Reached both when the caller supplied an id and when no row exists yet for the pair.
            oDatabaseHelper.AddID("@i_Id", _detailDataId)
            oDatabaseHelper.AddParameterNotNull("@i_Data", Data)
            oDatabaseHelper.AddParameter("@i_DateData", DateData)
            oDatabaseHelper.AddParameter("@i_NumericData", NumericData)

            ' One timestamp fills both LastEditDate and CreationDate of the new row.
            Dim utcNow As DateTime = DateTime.UtcNow

            oDatabaseHelper.AddParameter("@LastEdit", utcNow)
            oDatabaseHelper.AddParameter("@Creation", utcNow)

            ' As in the other tables, the lambda lets the helper run Update for this object; when
            ' it is used is decided by ExecuteNonQuery.
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [OpportunityDetailData] ([OpportunityDetailDataId],[OpportunityDetailFieldId],[OpportunityId],[Data]," & _
                                                "[DateData],[NumericData],[LastEditDate],[CreationDate]) " + _
                                     "VALUES (@i_Id,@i_DetailFieldId,@i_OpportunityId,@i_Data,@i_DateData,@i_NumericData,@LastEdit,@Creation)", _
                        Function() Update(parentItem), bRet)
            ' Clearing the id on failure means a later Update call goes back to Insert rather than
            ' updating a row that was never written.
            If Not bRet Then _detailDataId = Guid.Empty


            Return bRet
        End Using
    End Function
#End Region

#Region "Select"
    ''' <summary>
    ''' The trailing space lets callers append a WHERE clause directly; every select in this file
    ''' builds on it.
    ''' </summary>
    Private Const SQL_SELECT As String = "SELECT OpportunityDetailDataId, OpportunityId, Data," & _
                                        "OpportunityDetailFieldId, Notes,NumericData,DateData,LastEditDate,CreationDate FROM OpportunityDetailData "


    Public Shared Function SelectOne(ByVal DetailDataId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
            oRead = oDatabaseHelper.ExecuteReader(SQL_SELECT &
                     "WHERE (OpportunityDetailData.[OpportunityDetailDataId]=@i_DetailDataId)", CommandType.Text, bRet)
        End Using

        Return oRead
    End Function

    ''' <summary>
    ''' The ids filter on OpportunityId, not on the row id. Example: Nothing, or ids for which
    ''' AppendWhereIDs adds no text, leaves sWhere empty and reads the whole table. Otherwise the
    ''' condition gets the WHERE prefix.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid)) As ExclusiveDataReader
        Dim oRet As ExclusiveDataReader
        Dim bRet As Boolean = False


        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sWhere As String = ""
            If ids IsNot Nothing Then
                AppendWhereIDs(sWhere, "OpportunityDetailData.OpportunityId", ids)
                If sWhere.Length > 0 Then sWhere = " WHERE " & sWhere
            End If

            oRet = oHelper.ExecuteReader(SQL_SELECT & sWhere, CommandType.Text, bRet)

        End Using
        Return oRet

    End Function


    Public Shared Function SelectForOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_OpportunityId", opportunityId)
            oRead = oDatabaseHelper.ExecuteReader(SQL_SELECT & "Where OpportunityId = @i_OpportunityId", CommandType.Text, bRet)
        End Using

        Return oRead
    End Function
#End Region

#Region "Update"

    ''' <summary>
    ''' An empty id means the row was never stored, so the call turns into Insert with the same
    ''' parent item.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        If _detailDataId = Guid.Empty Then Return Insert(parentItem)

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Return UpdateInner(oDatabaseHelper)
        End Using
    End Function

    Private Function UpdateInner(oDatabaseHelper As CommandHelper) As Boolean
        Dim oRetVal As Boolean = False

        oDatabaseHelper.AddParameter("@i_DetailDataId", _detailDataId)
        oDatabaseHelper.AddParameter("@i_DetailFieldId", _detailFieldId)
        oDatabaseHelper.AddParameter("@i_OpportunityId", _opportunityId)
        oDatabaseHelper.AddParameterNotNull("@i_Data", Data)
        oDatabaseHelper.AddParameter("@i_DateData", DateData)
        oDatabaseHelper.AddParameter("@i_NumericData", NumericData)
        oDatabaseHelper.AddTimestamp()

        oDatabaseHelper.ExecuteNonQuery("UPDATE [OpportunityDetailData] SET [OpportunityDetailFieldId] = @i_DetailFieldId," & _
            "[Data] = @i_Data,[NumericData] = @i_NumericData,[DateData] = @i_DateData," & _
            "[OpportunityId] = @i_OpportunityId,[LastEditDate]=@LastEditDate " & _
            "WHERE [OpportunityDetailDataId] = @i_DetailDataId", CommandType.Text, oRetVal)

        Return oRetVal
    End Function

#End Region
#End Region

End Class
#End If
