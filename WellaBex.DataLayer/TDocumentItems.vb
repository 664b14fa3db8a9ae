' Holds one line of a document as a serializable structure and maps it to the DocumentItems table.
' A line carries the item, quantity, prices, discount, tax and cost. Static methods read lines by
' document, by chapter or by line id, delete a line once CheckAllowDelete agrees, and build a
' report table with computed cost, margin and total columns. Instance writes share
' GetCommandHelper, which turns the fields into named parameters for either an INSERT or an
' UPDATE. Successful writes are then registered with DataSyncHelper. Being a value type, each copy
' carries its own field values.
Imports WellaBex.CommonData

<Serializable()> _
Public Structure TDocumentItems
    Implements IHasId

#Region "Member"
    Private M_DocItemID As Guid
    Private M_DocID As Guid
    Private M_ItemID As Guid
    Private M_ItemChapterID As Integer
    Private M_Description As String
    Private M_ListPrice As Decimal
    Private m_qty As Single
    Private m_discount As Single
    Private m_discountPrice As Decimal
    Private m_isTaxExempt As Boolean
    Private M_TaxPrice As Decimal
    Private m_lastEdit As Date
    Private m_createdOn As Date
    Private m_itemIndex As Integer
    Private m_itemName As String
    Private m_cost As Decimal
    Private m_itemNumber As String
#End Region

#Region "Public Property"

    Public Property DocItemID() As Guid
        Get
            Return M_DocItemID
        End Get
        Set(ByVal Value As Guid)
            M_DocItemID = Value
        End Set
    End Property

    Public Property DocID() As Guid
        Get
            Return M_DocID
        End Get
        Set(ByVal Value As Guid)
            M_DocID = Value
        End Set
    End Property

    Public Property ItemID() As Guid
        Get
            Return M_ItemID
        End Get
        Set(ByVal Value As Guid)
            M_ItemID = Value
        End Set
    End Property

    Public Property ItemChapterID() As Integer
        Get
            Return M_ItemChapterID
        End Get
        Set(ByVal Value As Integer)
            M_ItemChapterID = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return M_Description
        End Get
        Set(ByVal Value As String)
            M_Description = Value
        End Set
    End Property


    Public Property ListPrice() As Decimal
        Get
            Return M_ListPrice
        End Get
        Set(ByVal Value As Decimal)
            M_ListPrice = Value
        End Set
    End Property

    <PacketObjectProperty("Quantity")> _
    Public Property Qty() As Single
        Get
            Return m_qty
        End Get
        Set(ByVal Value As Single)
            m_qty = Value
        End Set
    End Property

    Public Property Discount() As Single
        Get
            Return m_discount
        End Get
        Set(ByVal Value As Single)
            m_discount = Value
        End Set
    End Property

    Public Property DiscountPrice() As Decimal
        Get
            Return m_discountPrice
        End Get
        Set(ByVal Value As Decimal)
            m_discountPrice = Value
        End Set
    End Property

    Public Property IsTaxExempt() As Boolean
        Get
            Return m_isTaxExempt
        End Get
        Set(ByVal Value As Boolean)
            m_isTaxExempt = Value
        End Set
    End Property


    Public Property TaxPrice() As Decimal
        Get
            Return M_TaxPrice
        End Get
        Set(ByVal Value As Decimal)
            M_TaxPrice = Value
        End Set
    End Property

    Public Property LastEditDate() As Date
        Get
            Return m_lastEdit
        End Get
        Set(ByVal Value As Date)
            m_lastEdit = Value
        End Set
    End Property

    Public Property CreationDate() As Date
        Get
            Return m_createdOn
        End Get
        Set(ByVal Value As Date)
            m_createdOn = Value
        End Set
    End Property

    Public Property ItemIndex() As Integer
        Get
            Return m_itemIndex
        End Get
        Set(ByVal Value As Integer)
            m_itemIndex = Value
        End Set
    End Property

    Public Property ItemName() As String
        Get
            Return m_itemName
        End Get
        Set(ByVal Value As String)
            m_itemName = Value
        End Set
    End Property

    Public Property Cost() As Decimal
        Get
            Return m_cost
        End Get
        Set(ByVal Value As Decimal)
            m_cost = Value
        End Set
    End Property

    Private _rawQty As Single
    Public Property RawQty() As Single
        Get
            Return _rawQty
        End Get
        Set(ByVal Value As Single)
            _rawQty = Value
        End Set
    End Property


    Private _unitQty As Single
    Public Property UnitQty() As Single
        Get
            Return _unitQty
        End Get
        Set(ByVal Value As Single)
            _unitQty = Value
        End Set
    End Property

    Private _unitQtyModeId As Int32
    Public Property UnitQtyModeId() As Int32
        Get
            Return _unitQtyModeId
        End Get
        Set(ByVal Value As Int32)
            _unitQtyModeId = Value
        End Set
    End Property

    Public Property ItemNumber() As String
        Get
            Return m_itemNumber
        End Get
        Set(ByVal value As String)
            If (Not value Is Nothing) AndAlso (value.Length > 64) Then
                m_itemNumber = value.Substring(0, 64)
            Else
                m_itemNumber = value
            End If
        End Set
    End Property

#End Region

    Private _uofM As String
    Public Property UofM() As String
        Get
            Return _uofM
        End Get
        Set(ByVal value As String)
            _uofM = value
        End Set
    End Property


    Private _commissionRate As Single
    Public Property CommissionRate() As Single
        Get
            Return _commissionRate
        End Get
        Set(ByVal value As Single)
            _commissionRate = value
        End Set
    End Property

#Region "Delete"
    ''' <summary>
    ''' Returns False without touching the table when CheckAllowDelete refuses. Otherwise the row is
    ''' deleted first, then, when that succeeded, checkInfo.Commit and the sync registration run, in
    ''' that order.
    ''' </summary>
    Public Shared Function Delete(ByVal docItemID As Guid, ByVal args As DeleteArgs) As Boolean
        'Check if this record is available for delete
        Dim checkInfo As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(docItemID)
        If Not checkInfo.Allowed Then
            Return False 'Cant delete this ...
        End If
        ' Starts False and is set through the third argument of ExecuteNonQuery. The commit and
        ' sync steps below run only when it ends True.
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", docItemID)
            cmd.ExecuteNonQuery("DELETE FROM [DocumentItems] WHERE [DocItemID]=@id", CommandType.Text, returnValue)
        End Using
        If returnValue Then
            checkInfo.Commit(args)

            DataSyncHelper.RegisterDelete(GetType(TDocumentItems), docItemID)
        End If

        Return returnValue
    End Function
#End Region

#Region "FillTable"
    Public Shared Function FillTable(ByVal ids As IEnumerable(Of Guid), ByVal queryParameters As Reporting.IReportingParameters) As DataTable
        Using cmdHelp As DatabaseHelper = New DatabaseHelper()
            Using mycmd As CommandHelper = cmdHelp.CreateCommand(False)
                ' Report columns are computed in SQL from the stored per-unit values, with
                ' discount taken as a percentage. For ListPrice 10, Quantity 3, discount 20 and
                ' Cost 4: Total is 30 - 30*20/100 = 24, Cost is 3*4 = 12, and Margin is 24 - 12 =
                ' 12. DiscountPrice is returned as stored, not recomputed.
                Dim cmdText As String = " DocumentItems.DocID as DocumentLine_DocID, DocumentItems.ItemIndex AS DocumentLine_Line#,  DocumentItems.ItemName AS DocumentLine_ItemName, DocumentItems.Description AS DocumentLine_Description, DocumentItems.ItemNumber AS DocumentLine_ItemNumber, DocumentItems.Quantity AS DocumentLine_Quantity, DocumentItems.Cost AS DocumentLine_CostPerItem, DocumentItems.Quantity*DocumentItems.Cost AS DocumentLine_Cost,  (ListPrice*Quantity-ListPrice*Quantity*discount/100) - Quantity*DocumentItems.Cost AS DocumentLine_Margin,  DocumentItems.ListPrice AS DocumentLine_ListPricePerItem,DocumentItems.DiscountPrice AS DocumentLine_DiscountPricePerItem, ListPrice*Quantity-ListPrice*Quantity*discount/100 AS DocumentLine_Total FROM DocumentItems "
                Dim whereClause As String = ""
                DatabaseHelper.AppendWhereIDs(whereClause, "DocumentItems.DocId", ids)
                ' A filter is added only when AppendWhereIDs produced text. Otherwise the query
                ' covers every row of DocumentItems.
                If Not String.IsNullOrEmpty(whereClause) Then
                    cmdText &= " where " & whereClause
                End If
                Using reader As ExclusiveDataReader = mycmd.ExecuteReportQuery(cmdText, queryParameters)
                    Return reader.FillTable("DocumentItems")
                End Using
            End Using
        End Using
    End Function
#End Region

    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid), _
                                        ByVal chapterIDs() As Integer) As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim whereClause As String = ""
            ' A Nothing ids argument leaves the document filter out entirely. With both arguments
            ' Nothing, every line of every document is returned.
            If Not ids Is Nothing Then
                DatabaseHelper.AppendWhereIDs(whereClause, "DocumentItems.DocID", ids)
            End If
            ' Chapter ids are written straight into the SQL as integers rather than as parameters.
            ' For chapterIDs {2, 5} this builds ItemChapterID In (2,5), which AppendAnd joins to
            ' any document filter already in whereClause. An empty array adds no chapter
            ' condition.
            If Not chapterIDs Is Nothing Then
                If chapterIDs.Length > 0 Then
                    Dim sb As New System.Text.StringBuilder()
                    For Each index As Integer In chapterIDs
                        If sb.Length = 0 Then
                            sb.Append("ItemChapterID In (")
                        Else
                            sb.Append(","c)
                        End If
                        sb.Append(index)
                    Next
                    If sb.Length > 0 Then
                        sb.Append(")"c)
                        cmd.AppendAnd(whereClause, sb.ToString)
                    End If
                End If
            End If
            If whereClause.Length > 0 Then
                whereClause = " WHERE " & whereClause
            End If

            Return cmd.ExecuteReader("SELECT * From DocumentItems" & whereClause, CommandType.Text, returnValue)

        End Using
    End Function

    Public Shared ReadOnly Property SUPPORTS_COST() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Each field becomes a named parameter, and cmd.GetSql later turns that set into the rest of
    ''' the INSERT or UPDATE statement according to SqlMode. A parameter added here is therefore
    ''' written by both Insert and Update. The caller owns the returned command and disposes it.
    ''' </summary>
    Private Function GetCommandHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        cmd.SqlMode = mode

        cmd.AddID("@DocItemId", M_DocItemID)
        cmd.AddParameter("@DocID", M_DocID)
        cmd.AddParameter("@ItemID", M_ItemID)
        cmd.AddParameter("@ItemChapterID", M_ItemChapterID)

        ' This assigns to the structure's own field, so a Nothing description is replaced by an
        ' empty string on the instance this method is called on, not only in the parameter.
        If M_Description Is Nothing Then M_Description = ""

        ' The trailing numbers are parameter sizes: 512 for Description, 256 for ItemName, 64 for
        ' ItemNumber and 32 for UofM.
        cmd.AddParameter("@Description", M_Description, 512)
        cmd.AddParameter("@ListPrice", M_ListPrice)
        cmd.AddParameter("@Quantity", m_qty)
        cmd.AddParameter("@Discount", m_discount)
        cmd.AddParameter("@DiscountPrice", m_discountPrice)
        cmd.AddParameter("@IsTaxExempt", m_isTaxExempt)
        cmd.AddParameter("@TaxPrice", M_TaxPrice)
        cmd.AddParameter("@ItemIndex", m_itemIndex)
        cmd.AddParameter("@ItemName", m_itemName, 256)
        cmd.AddParameter("@ItemNumber", Me.ItemNumber, 64)
        cmd.AddParameter("@UofM", Me.UofM, 32)
        cmd.AddParameter("@CommissionRate", CommissionRate)

        ' SUPPORTS_COST returns True, so @Cost is always included. The three unit-quantity
        ' parameters depend on TItems.SUPPORTS_UNIT_QTY.
        If TDocumentItems.SUPPORTS_COST Then
            cmd.AddParameter("@Cost", m_cost)
        End If

        If TItems.SUPPORTS_UNIT_QTY Then
            cmd.AddParameter("@RawQty", Me.RawQty)
            cmd.AddParameter("@UnitQty", Me.UnitQty)
            cmd.AddParameter("@UnitQtyModeID", Me.UnitQtyModeId)
        End If


        cmd.AddTimestamp()

        Return cmd
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = GetCommandHelper(CommandSqlMode.Insert)
            cmd.AddTimestamp()
            ' A lambda inside a structure cannot refer to Me, so a copy is taken. It is made after
            ' GetCommandHelper ran, so it already carries a Description replaced by an empty
            ' string. The lambda that calls Update on that copy is handed to ExecuteNonQuery
            ' together with the insert text.
            Dim self As TDocumentItems = Me
            cmd.ExecuteNonQuery("INSERT INTO [DocumentItems] " & cmd.GetSql, Function() self.Update(parentItem), returnValue)
        End Using
        ' Sync registration uses the parentItem passed in. It runs only after the command is
        ' disposed and the insert reported success.
        If returnValue Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return returnValue
    End Function

    ''' <summary>
    ''' Reads all columns of the single line whose DocItemId matches. DocItemId is the same key that
    ''' Update and Delete use to find a line.
    ''' </summary>
    Public Shared Function SelectOne(ByVal quotationItemId As Guid) As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@ID", quotationItemId)
            Return cmd.ExecuteReader("SELECT * FROM [DocumentItems] WHERE [DocItemId]=@ID", CommandType.Text, returnValue)
        End Using
    End Function

    ''' <summary>
    ''' With chapterID Nothing, every line of the document is returned. With a value, only lines in
    ''' that chapter are returned.
    ''' </summary>
    Public Shared Function SelectAllByDocID(ByVal docID As Guid, ByVal chapterID As Integer?) As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@DocID", docID)
            Dim whereClause As String = "[DocId]=@DocID"
            If chapterID.HasValue Then
                whereClause = whereClause + " AND ItemChapterID=@chapterID"
                cmd.AddParameter("chapterID", chapterID.Value)
            End If
            Return cmd.ExecuteReader("SELECT * FROM [DocumentItems] WHERE " & whereClause, CommandType.Text, returnValue)
        End Using
    End Function

    ''' <summary>
    ''' Writes every column set up by GetCommandHelper, keyed by DocItemID. The sync registration
    ''' runs after the statement, when it succeeded.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = GetCommandHelper(CommandSqlMode.Update)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [DocumentItems] " & cmd.GetSql, CommandType.Text, returnValue)
        End Using
        If returnValue Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return returnValue
    End Function

    ''' <summary>
    ''' Exposes DocItemID as the IHasId key. The member is private, so it is reachable only through
    ''' the interface.
    ''' </summary>
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            Return Me.DocItemID
        End Get
    End Property

End Structure
