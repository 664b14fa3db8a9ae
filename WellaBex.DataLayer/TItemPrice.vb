' Stores and synchronizes per-price-level prices for items in the ItemPrices table. ReadForItem
' and ReadForItems hand reading to GetItemPrices. UpdateForItem treats the given array as the full
' set of prices for one item. It reads the stored rows, updates the levels whose price changed,
' inserts the levels that have no row yet, and then registers the whole array with DataSyncHelper.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Linq

<Serializable(), TableNameAttribute("ItemPrices")> _
Public Class TItemPrice
	Private _ItemID As Guid
    Public Property ItemID() As Guid
        Get
            Return _ItemID
        End Get
        Set(ByVal value As Guid)
            _ItemID = value
        End Set
    End Property

    Private _PriceLevelID As Guid
    Public Property PriceLevelID() As Guid
        Get
            Return _PriceLevelID
        End Get
        Set(ByVal value As Guid)
            _PriceLevelID = value
        End Set
    End Property

    Private _Price As Decimal
    Public Property Price() As Decimal
        Get
            Return _Price
        End Get
        Set(ByVal value As Decimal)
            _Price = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True unconditionally.
    ''' </summary>
    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

	''' <summary>
	''' Wraps the single ID in a one-element array and passes Guid.Empty as the group ID.
	''' </summary>
	Public Shared Function ReadForItem(ByVal itemId As Guid) As IEnumerable(Of TItemPrice)
		Return ReadForItems(New Guid() {itemId}, Guid.Empty)
	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function ReadForItems(ByVal itemIds As IEnumerable(Of Guid), ByVal itemGroupId As Guid) As IEnumerable(Of TItemPrice)
		' The rows are read by GetItemPrices (Helper.vb).
		Return GetItemPrices(itemIds, itemGroupId)
	End Function

	''' <summary>
	''' A level that is stored but absent from Prices is not deleted; the loop below sets its price
	''' to zero.
	''' </summary>
	Public Shared Sub UpdateForItem(ByVal ItemID As Guid, ByVal Prices As TItemPrice())
        ' ToDictionary throws if two entries share a PriceLevelID. Entries are removed as matching
        ' rows are read, so whatever remains afterwards is a level with no stored row.
        Dim d As Dictionary(Of Guid, Decimal) = Prices.ToDictionary(Function(p As TItemPrice) (p.PriceLevelID), Function(p As TItemPrice) (p.Price))
        Dim toInsert As New Dictionary(Of Guid, Decimal)
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ItemID", ItemID)
            Using reader As ExclusiveDataReader = cmd.ExecuteReader("SELECT PriceLevelID,Price FROM [ItemPrices] Where ItemID=@ItemID")
                While reader.Reader.Read
                    Dim pid As Guid = reader.Reader.GetGuid(0)
                    Dim newPrice As Decimal
                    ' A level missing from Prices gets Nothing, which for Decimal is 0, so it is
                    ' compared and written as zero. For example, stored {A:5, B:7} with Prices
                    ' {A:5, C:3} leaves A untouched, updates B to 0 and inserts C.
                    If d.ContainsKey(pid) Then newPrice = d(pid) Else newPrice = Nothing
                    d.Remove(pid)
                    If reader.Reader.GetDecimal(1) <> newPrice Then
                        toInsert(pid) = newPrice ' update
                    End If
                End While
            End Using
            ' The reader's Using block has already closed, so the same command is reused for the
            ' writes. Nothing is written when no level changed and no level is new.
            If toInsert.Any OrElse d.Any Then
                ' Both parameters are added once, and only their Value changes per row. The
                ' statements also use @LastEditDate and @CreationDate, which are not added by name
                ' here; AddTimestamp is called after the mode switch and before any statement
                ' runs.
                Dim pidParam As DbParameter = cmd.AddParameter("@PriceLevelID", Guid.Empty)
                Dim priceParam As DbParameter = cmd.AddParameter("@Price", Decimal.Zero)
                cmd.SqlMode = CommandSqlMode.Insert
                cmd.AddTimestamp()
                For Each kv As KeyValuePair(Of Guid, Decimal) In toInsert
                    pidParam.Value = kv.Key
                    priceParam.Value = kv.Value
                    cmd.ExecuteNonQuery("Update ItemPrices Set Price=@Price,LastEditDate=@LastEditDate Where ItemID=@ItemID And PriceLevelID=@PriceLevelID")
                Next

                For Each kv As KeyValuePair(Of Guid, Decimal) In d
                    pidParam.Value = kv.Key
                    priceParam.Value = kv.Value
                    cmd.ExecuteNonQuery("Insert into ItemPrices (ItemID,PriceLevelID,Price,LastEditDate,CreationDate) Values (@ItemID,@PriceLevelID,@Price,@LastEditDate,@CreationDate)")
                Next
            End If
        End Using
        ' Runs after the command is disposed, with the full Prices array, whether or not any row
        ' changed.
        DataSyncHelper.RegisterArray(ItemID, Prices)
	End Sub

End Class
