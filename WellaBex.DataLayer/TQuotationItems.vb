' Maps the QuotationItems table, where each row is one line of a quotation, tied to a quotation
' and an item, with description, price, quantity, discount and cost. Insert and Update build their
' SQL from fixed parts plus a Cost fragment chosen by SUPPORTS_COST, which returns True, so Cost
' is always written. Successful deletes, inserts and updates are reported to DataSyncHelper after
' the command closes, and a failed insert resets the key. The selectors return readers over SELECT
' * for one item, one quotation, a set of quotations or the whole table.
Imports WellaBex.CommonData

Public NotInheritable Class TQuotationItems
    Implements IHasId


    ''' <summary>
    ''' Row key. Insert resets it to Guid.Empty on failure, and Update uses it only in the WHERE.
    ''' </summary>
    Private _quotationItemId As Guid
    Private _quotationId As Guid
    Private _itemId As Guid

    Private _description As String
    ''' <summary>
    ''' Price and Cost are Decimal while Discount is Single, so discount values pass through binary
    ''' floating point.
    ''' </summary>
    Private _price As Decimal

    ''' <summary>
    ''' Integer, so quantities are whole units only.
    ''' </summary>
    Private _quantity As Integer
    Private _discount As Single

    Private _Cost As Decimal
    Public Property Cost() As Decimal
        Get
            Return _Cost
        End Get
        Set(ByVal value As Decimal)
            _Cost = value
        End Set
    End Property

    Public Property QuotationItemId() As Guid
        Get
            Return _quotationItemId
        End Get
        Set(ByVal Value As Guid)
            _quotationItemId = Value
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

    Public Property ItemId() As Guid
        Get
            Return _itemId
        End Get
        Set(ByVal Value As Guid)
            _itemId = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property

    Public Property Price() As Decimal
        Get
            Return _price
        End Get
        Set(ByVal Value As Decimal)
            _price = Value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return _quantity
        End Get
        Set(ByVal Value As Integer)
            _quantity = Value
        End Set
    End Property

    Public Property Discount() As Single
        Get
            Return _discount
        End Get
        Set(ByVal Value As Single)
            _discount = Value
        End Set
    End Property


    ''' <summary>
    ''' Every field starts at its default (empty Guids, Nothing description, zero numbers) until it
    ''' is set through the properties.
    ''' </summary>
    Public Sub New()

    End Sub

#Region " Delete "
    ''' <summary>
    ''' A refused delete returns False before any SQL runs. Commit and RegisterDelete run after the
    ''' command is closed, only when bRes is True.
    ''' </summary>
    Public Shared Function Delete(ByVal quotationItemId As Guid, ByVal args As DeleteArgs) As Boolean

        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(quotationItemId)
        If Not oHelper.Allowed Then
            Return False
        End If

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_QuotationItemId", quotationItemId)

            Dim sSQL As String
            sSQL = "DELETE FROM [QuotationItems] WHERE [QuotationItemId]=@i_QuotationItemId"

            oDatabaseHelper.ExecuteNonQuery(sSQL, CommandType.Text, bRes)
        End Using

        If bRes Then
            oHelper.Commit(args)

            ' Delete is Shared, so the sync helper receives the type and the key rather than an
            ' object.
            DataSyncHelper.RegisterDelete(GetType(TQuotationItems), quotationItemId)
        End If

        Return bRes

    End Function
#End Region

#Region " Insert "
    ''' <summary>
    ''' Inserts the object as a new row. On success it registers the row with DataSyncHelper
    ''' together with its parent audit item.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oDatabaseHelper.AddID("@i_Id", _quotationItemId)

            oDatabaseHelper.AddParameter("@i_QuotationId", _quotationId)

            oDatabaseHelper.AddParameter("@i_ItemId", _itemId)

            oDatabaseHelper.AddParameter("@i_Desc", _description)
            oDatabaseHelper.AddParameter("@i_Price", _price)
            oDatabaseHelper.AddParameter("@i_Discount", _discount)
            oDatabaseHelper.AddParameter("@i_Qty", _quantity)


            ' cols and colValues grow in step, so the column list and the VALUES list stay
            ' aligned. Example: with cost, the columns end "[LastEditDate],[CreationDate],[Cost]"
            ' and the values end "@LastEdit,@Creation,@Cost".
            Dim cols As String = ""
            Dim colValues As String = ""
            If SUPPORTS_COST Then
                oDatabaseHelper.AddParameter("@Cost", Cost)
                cols &= ",[Cost]"
                colValues &= ",@Cost"
            End If

            ' One timestamp feeds both dates, so a new row starts with LastEditDate equal to
            ' CreationDate.
            Dim myNow As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", myNow)
            oDatabaseHelper.AddParameter("@Creation", myNow)

            Dim sSQL As String
            sSQL = "INSERT INTO [QuotationItems] ([QuotationItemId],[QuotationId],[ItemId],[Description],[Price],[Discount],[Quantity],[LastEditDate],[CreationDate]" & cols &
                                      ") VALUES ("
                   sSQL &= "@i_Id,@i_QuotationId,@i_ItemId,@i_Desc,@i_Price,@i_Discount,@i_Qty,@LastEdit,@Creation" & colValues & ")"

            ' Update goes to ExecuteNonQuery as a callback in place of a CommandType, and
            ' CommandHelper decides when it runs.
            oDatabaseHelper.ExecuteNonQuery(sSQL, Function() Update(parentItem), bRes)
        End Using

        ' Clearing the key on failure leaves the object looking unsaved to later callers.
        If Not bRes Then
            _quotationItemId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If


        Return bRes
    End Function
#End Region

#Region " SelectOne "
    ''' <summary>
    ''' SELECT * returns whatever columns the table has, Cost included.
    ''' </summary>
    Public Shared Function SelectOne(ByVal quotationItemId As Guid) As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_QuotationItemId", quotationItemId)

            Dim sSQL As String
            sSQL = "SELECT * FROM [QuotationItems] WHERE [QuotationItemId]=@i_QuotationItemId"

            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)
        End Using

    End Function
#End Region

#Region " SelectAllByQuotationId "
    ''' <summary>
    ''' Returns every line of one quotation, through a parameter rather than an id list.
    ''' </summary>
    Public Shared Function SelectAllByQuotationId(ByVal quotationId As Guid) As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_QuotationId", quotationId)

            Dim sSQL As String
            sSQL = "SELECT * FROM [QuotationItems] WHERE [QuotationId]=@i_QuotationId"

            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)
        End Using

    End Function
#End Region

#Region " SelectAll "
    ''' <summary>
    ''' ids are quotation ids matched against QuotationId. When ids is Nothing, or AppendWhereIDs
    ''' adds nothing, the WHERE is dropped and every line of every quotation is returned.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid)) As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            If ids IsNot Nothing Then
                DatabaseHelper.AppendWhereIDs(where, "QuotationId", ids)
            End If

            If where.Length > 0 Then
                where = " WHERE " & where
            End If
            Return oDatabaseHelper.ExecuteReader("SELECT * From QuotationItems" & where, CommandType.Text, bRes)
        End Using

    End Function

    ''' <summary>
    ''' Reads the whole table with no filter and no ordering.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader

        Dim bRes As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sSQL As String = "SELECT * FROM	[QuotationItems]"

            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)
        End Using

    End Function
#End Region

#Region " Update "
    ''' <summary>
    ''' Fixed at True, so the Cost branches in Insert and Update always run. If it returned False,
    ''' Cost would be neither parameterized nor written.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_COST() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Unlike TQuotationDetailData.Update, this never falls back to Insert; an unset id goes into
    ''' the WHERE as Guid.Empty. RegisterUpdate runs only when bRes is True.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean

        Dim bRes As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oDatabaseHelper.AddParameter("@i_Id", _quotationItemId)

            oDatabaseHelper.AddParameter("@i_QuotationId", _quotationId)

            oDatabaseHelper.AddParameter("@i_ItemId", _itemId)

            oDatabaseHelper.AddParameter("@i_Desc", _description)
            oDatabaseHelper.AddParameter("@i_Price", _price)
            oDatabaseHelper.AddParameter("@i_Discount", _discount)
            oDatabaseHelper.AddParameter("@i_Qty", _quantity)
            Dim cols As String = ""
            If SUPPORTS_COST Then
                oDatabaseHelper.AddParameter("@Cost", Cost)
                ' The fragment sits between Quantity and LastEditDate, so the commas in the SET
                ' list stay valid with or without it.
                cols = ",[Cost]=@Cost"
            End If

            ' @LastEditDate in the SQL is not added by name; AddTimestamp is the only call that
            ' can supply it.
            oDatabaseHelper.AddTimestamp()

            Dim sSQL As String
            ' CreationDate is not in the SET list, so it keeps the value Insert wrote.
            sSQL = "UPDATE [QuotationItems]" &
                   " SET [QuotationId]=@i_QuotationId,[ItemId]=@i_ItemId,[Description]=@i_Desc,[Price]=@i_Price,[Discount]=@i_Discount,[Quantity]=@i_Qty" & cols & ",[LastEditDate]=@LastEditDate" &
                   " WHERE [QuotationItemId]=@i_Id"

            oDatabaseHelper.ExecuteNonQuery(sSQL, CommandType.Text, bRes)
        End Using

        If bRes Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return bRes
    End Function
#End Region

    ''' <summary>
    ''' Private, so Id is visible only through IHasId. It returns QuotationItemId.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return QuotationItemId
        End Get
    End Property
End Class
