' Reads and writes QuotationDetailData rows. Each row holds one quotation's value for one detail
' field, as text plus an optional date and number. Insert and Update lead into each other: Update
' with no key calls Insert. Insert first looks for an existing row with the same quotation and
' field, and if it finds one it updates that row through UpdateInner on the same command. Insert
' also passes Update to ExecuteNonQuery as a callback. The shared selectors return readers over
' one column list, while the instance methods write the object's own fields.
Imports WellaBex.CommonData

Public NotInheritable Class TQuotationDetailData


#Region " Private Members"
    ''' <summary>
    ''' Row key. Guid.Empty (Nothing) means the object has no stored row yet, which sends Update
    ''' down the Insert path.
    ''' </summary>
    Private _detailDataId As Guid
    Private _detailFieldId As Guid

    ''' <summary>
    ''' Together with _detailFieldId, this identifies the row that Insert looks up before it writes
    ''' a new one.
    ''' </summary>
    Private _quotationId As Guid

    Private _data As String

    ''' <summary>
    ''' Nullable, so a missing date or number stays distinct from a default date or zero.
    ''' </summary>
    Private _DateData As Nullable(Of Date)
    Private _NumericData As Nullable(Of Decimal)
#End Region

    Public Property DateData() As Nullable(Of Date)
        Get
            Return _DateData
        End Get
        Set(ByVal Value As Nullable(Of Date))
            _DateData = Value
        End Set
    End Property

    Public Property NumericData() As Nullable(Of Decimal)
        Get
            Return _NumericData
        End Get
        Set(ByVal Value As Nullable(Of Decimal))
            _NumericData = Value
        End Set
    End Property

#Region " Public Properties"

    Public Property QuotationDetailDataId() As Guid
        Get
            Return _detailDataId
        End Get
        Set(ByVal Value As Guid)
            _detailDataId = Value
        End Set
    End Property

    Public Property QuotationDetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As Guid)
            _detailFieldId = Value
        End Set
    End Property

    Public Property QuotationId() As Guid
        Get
            Return _quotationId
        End Get
        Set(ByVal Value As Guid)
            _quotationId = Value
        End Set
    End Property

    Public Property Data() As String
        Get
            Return _data
        End Get
        Set(ByVal Value As String)
            _data = Value
        End Set
    End Property
#End Region

#Region " Object Construction"
#End Region

#Region " Public Methods"

#Region " Delete "
    ''' <summary>
    ''' Asks CheckAllowDelete first and returns False without touching the database when the delete
    ''' is refused. Commit is then called inside the Using block whatever bRes holds.
    ''' </summary>
    Public Shared Function Delete(ByVal DetailDataId As Guid, ByVal args As DeleteArgs) As Boolean

        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(DetailDataId)
        If Not oHelper.Allowed Then
            Return False
        End If

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)

            Dim sSQL As String
            sSQL = "DELETE FROM [QuotationDetailData] WHERE [QuotationDetailDataId]=@i_DetailDataId"

            oDatabaseHelper.ExecuteNonQuery(sSQL, CommandType.Text, bRes)
            oHelper.Commit(args)
            Return bRes
        End Using

    End Function
#End Region

#Region " Insert "
    ''' <summary>
    ''' Example: a new object for quotation Q and field F has no key, and row X already holds Q and
    ''' F. Insert then sets _detailDataId to X and overwrites X through UpdateInner, so the pair
    ''' never gets a second row.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        'check if it's already existing
        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oDatabaseHelper.AddParameter("@i_DetailFieldId", _detailFieldId)
            oDatabaseHelper.AddParameter("@i_QuotationId", _quotationId)
            If _detailDataId = Nothing Then

                ' The scalar query reuses the two parameters added just above, and its result is
                ' cast to Guid and written straight into the key field.
                _detailDataId = CType(oDatabaseHelper.ExecuteScalar("Select QuotationDetailDataId from QuotationDetailData Where QuotationId=@i_QuotationId And QuotationDetailFieldId=@i_DetailFieldId"), Guid)

                If _detailDataId <> Nothing Then
                    ' UpdateInner runs on this same command, so the parameters already added here
                    ' stay on it.
                    Return UpdateInner(oDatabaseHelper)
                End If

            End If


            ' If no existing row was found, the key is still empty here and goes to AddID as it
            ' is.
            oDatabaseHelper.AddID("@i_Id", _detailDataId)
            oDatabaseHelper.AddParameterNotNull("@i_Data", _data)
            oDatabaseHelper.AddParameter("@i_DateData", DateData)
            oDatabaseHelper.AddParameter("@i_NumericData", NumericData)

            ' One timestamp feeds both LastEditDate and CreationDate, so a new row starts with the
            ' two equal.
            Dim myNow As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", myNow)
            oDatabaseHelper.AddParameter("@Creation", myNow)

            Dim sSQL As String
            sSQL = "INSERT INTO [QuotationDetailData] ([QuotationDetailDataId],[QuotationDetailFieldId],[QuotationId],[Data],[DateData],[NumericData],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DetailFieldId,@i_QuotationId,@i_Data,@i_DateData,@i_NumericData,@LastEdit,@Creation)"

            ' ExecuteNonQuery receives a callback that calls Update on this object, in place of a
            ' CommandType; CommandHelper decides when that callback runs.
            oDatabaseHelper.ExecuteNonQuery(sSQL, Function() Me.Update(parentItem), bRes)

            ' Resetting the key to Guid.Empty makes a later Update go through Insert again,
            ' instead of updating a row that was never written.
            If Not bRes Then
                'reset the detailDataId incase we ran into a unique constraint exception..
                _detailDataId = Guid.Empty
            End If

            Return bRes
        End Using
    End Function
#End Region

#Region " SelectOne "
    Public Shared Function SelectOne(ByVal DetailDataId As Guid) As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)

            Dim sSQL As String
            sSQL = "SELECT QuotationDetailDataId, QuotationId, Data,QuotationDetailFieldId,Notes,NumericData,DateData,LastEditDate,CreationDate FROM QuotationDetailData  "
            sSQL &= " WHERE (QuotationDetailData.[QuotationDetailDataId]=@i_DetailDataId)"

            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)
        End Using

    End Function
#End Region

#Region " Select"
    ''' <summary>
    ''' Column list for SelectAll. SelectOne and SelectForQuotation spell out the same list inline,
    ''' so any column change must be made in all three.
    ''' </summary>
    Private Const SQL_SELECT As String = "SELECT QuotationDetailDataId, QuotationId, Data,QuotationDetailFieldId,Notes,NumericData,DateData,LastEditDate,CreationDate FROM QuotationDetailData "

    ''' <summary>
    ''' ids are quotation ids matched against QuotationId, not detail data keys. When ids is
    ''' Nothing, or AppendWhereIDs adds nothing, no WHERE is appended and every row is returned.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid)) As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            Dim where As String = ""
            If ids IsNot Nothing Then
                DatabaseHelper.AppendWhereIDs(where, "QuotationDetailData.QuotationId", ids)
                If where.Length > 0 Then where = " WHERE " & where
            End If

            Return oDatabaseHelper.ExecuteReader(SQL_SELECT & where, CommandType.Text, bRes)

        End Using

    End Function
#End Region

#Region " SelectAll "
    ''' <summary>
    ''' Returns every detail data row of one quotation, through a parameter rather than an id list.
    ''' </summary>
    Public Shared Function SelectForQuotation(ByVal quotationId As Guid) As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_QuotationId", quotationId)

            Dim sSQL As String = "SELECT QuotationDetailDataId, QuotationId, Data,QuotationDetailFieldId,Notes,NumericData,DateData,LastEditDate,CreationDate FROM QuotationDetailData  Where QuotationId = @i_QuotationId"
            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)
        End Using

    End Function
#End Region

#Region " Update "
    ''' <summary>
    ''' An empty key means not yet stored, so the call becomes Insert. That Insert may still update
    ''' an existing row for the same quotation and field.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean

        If _detailDataId = Nothing Then
            Return Insert(parentItem)
        Else
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
                Return UpdateInner(oDatabaseHelper)
            End Using
        End If

    End Function

    ''' <summary>
    ''' Shared by Update and Insert. It works on a command the caller opened and leaves disposal to
    ''' the caller's Using.
    ''' </summary>
    Private Function UpdateInner(ByVal oDatabaseHelper As CommandHelper) As Boolean
        Dim bRes As Boolean = False
        oDatabaseHelper.AddParameter("@i_DetailDataId", _detailDataId)

        oDatabaseHelper.AddParameter("@i_DetailFieldId", _detailFieldId)
        oDatabaseHelper.AddParameter("@i_QuotationId", _quotationId)

        oDatabaseHelper.AddParameterNotNull("@i_Data", _data)
        oDatabaseHelper.AddParameter("@i_DateData", DateData)
        oDatabaseHelper.AddParameter("@i_NumericData", NumericData)

        ' @LastEditDate in the SQL is not added by name here; AddTimestamp is the only call that
        ' can supply it.
        oDatabaseHelper.AddTimestamp()

        Dim sSQL As String
        ' QuotationId and QuotationDetailFieldId are rewritten as well, so changing them on the
        ' object moves the row to another quotation or field.
        sSQL = "UPDATE [QuotationDetailData] SET [QuotationDetailFieldId] = @i_DetailFieldId,[Data] = @i_Data,[NumericData]=@i_NumericData,[DateData]=@i_DateData,[QuotationId] = @i_QuotationId,[LastEditDate]=@LastEditDate WHERE [QuotationDetailDataId] = @i_DetailDataId"

        oDatabaseHelper.ExecuteNonQuery(sSQL, CommandType.Text, bRes)

        Return bRes
    End Function
#End Region

#End Region

End Class
