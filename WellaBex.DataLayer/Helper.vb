' Reads rows for three types as lazy sequences: recent deletion records, item prices and the ids
' related to an object. Each reader method is an iterator, so calling it runs no query. Its
' command and reader open on the first MoveNext and stay open until the loop ends or the
' enumerator is disposed. FindCriteriaDetailData holds one detail filter: an id, the text to
' match, a match mode, and date and decimal bounds.
Option Explicit On
Imports System.Collections.Generic
Imports System.Linq
Partial Public NotInheritable Class DatabaseHelper
    Inherits System.ComponentModel.Component
    Implements WellaBex.IDatabaseHelper,WellaBex.IDbEngineHandler
    Implements IDbCommandFactory

    ''' <summary>
    ''' Yields one DeleteSignal per DeletedObjects row of this object type; a caller that stops
    ''' early still disposes the reader and helper through the iterator's Using blocks.
    ''' </summary>
    Public Iterator Function GetDeletedSignals(ByVal objectTypeId As Guid) As IEnumerable(Of DeleteSignal)
        Using helper As New CommandHelper(Me, False)
            helper.AddParameter("@TypeId", objectTypeId)
            ' Only deletions after this moment, 30 days before now in UTC, are returned; older
            ' rows in DeletedObjects are never read here.
            helper.AddParameter("@minDate", DateTime.UtcNow.AddDays(-30))
            Using reader As ExclusiveDataReader = helper.ExecuteReader("Select ObjectId,DeletionDate from DeletedObjects where ObjectTypeId=@typeId and DeletionDate>@minDate")
                While reader.Reader.Read()
                    Dim signal As New DeleteSignal
                    ' Column 0 is ObjectId and column 1 DeletionDate, following the select order.
                    signal.Id = reader.Reader.GetGuid(0)
                    signal.DeletedOn = reader.Reader.GetDateTime(1)
                    Yield signal
                End While
            End Using
        End Using
    End Function

End Class

''' <summary>
''' Helper structure used instead of raw SQL condition for instance matching
''' </summary>
''' <remarks>
''' In most cases doesn't provide anything beyond raw SQL condition <br/> 
''' - just the same instance filtering used when user enters instance data in UI
''' </remarks>
<Serializable()> _
Public Structure FindCriteriaDetailData
    Public ID As Guid
    Public Data As String
    Public MatchMode As DetailMatchMode
    Public DateMin As DateTime
    Public DateMax As DateTime
    Public DecMin As Decimal
    Public DecMax As Decimal
End Structure

Partial Public Class TItemPrice

    ''' <summary>
    ''' Builds one SELECT from an optional id filter and an optional group join, then yields each
    ''' price row.
    ''' </summary>
    Private Shared Iterator Function GetItemPrices(ByVal itemIDs As IEnumerable(Of Guid), ByVal groupId As Guid) As IEnumerable(Of TItemPrice)
        Dim idsCondition As String = ""
        ' idsCondition starts empty, so whatever AppendWhereIDs writes for the item ids becomes
        ' the first term of the filter.
        DatabaseHelper.AppendWhereIDs(idsCondition, "ItemID", itemIDs)
        Using helper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim fr As String = "[ItemPrices] as p"
            ' Guid.Empty means no group. The join to Items is added only when a group must be
            ' checked, because GroupId is read from the item, not from the price row.
            If groupId <> Guid.Empty Then
                fr &= " Inner join [Items] i on p.ItemID=i.ItemID"
                helper.AddParameter("@groupid", groupId)
                DatabaseHelper.AddWhereAnd(idsCondition, "i.GroupId=@groupid")
            End If
            ' When nothing was appended and no group is given, no WHERE is added and every
            ' ItemPrices row is read, e.g. SELECT p.PriceLevelID,p.Price,p.ItemID FROM
            ' [ItemPrices] as p.
            If Not String.IsNullOrEmpty(idsCondition) Then
                idsCondition = " WHERE " & idsCondition
            End If
            Using reader As ExclusiveDataReader = helper.ExecuteReader("SELECT p.PriceLevelID,p.Price,p.ItemID FROM " & fr & idsCondition)
                While reader.Reader.Read()
                    ' Ordinals follow the select list: 0 PriceLevelID, 1 Price, 2 ItemID.
                    Dim current As TItemPrice = New TItemPrice() With {
                       .ItemID = reader.Reader.GetGuid(2),
                       .Price = reader.Reader.GetDecimal(1),
                       .PriceLevelID = reader.Reader.GetGuid(0)
                    }
                    Yield current
                End While
            End Using
        End Using
    End Function
End Class

Partial Public Structure TRelationships
    Implements WellaBex.IHasId

    ''' <summary>
    ''' A relationship row may store the pair in either direction, so the filter matches both: the
    ''' start object on the From side with the types in order, or on the To side with the types
    ''' swapped.
    ''' </summary>
    Private Shared Iterator Function GetRelationshipsEnumerator(ByVal fromObjectId As Guid, ByVal fromRelTypeId As Guid, ByVal untilRelTypeId As Guid) As IEnumerable(Of Guid)
        Using helper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            helper.AddParameter("@idFrom", fromObjectId)
            helper.AddParameter("@relTypeFrom", fromRelTypeId)
            helper.AddParameter("@relTypeTo", untilRelTypeId)
            Const expectedFilter As String = "(FromObjectID=@idFrom And FromRelTypeID=@relTypeFrom And ToRelTypeID=@relTypeTo)" & _
                                             " OR (ToObjectID=@idFrom And ToRelTypeID=@relTypeFrom And FromRelTypeID=@relTypeTo)"
            Using reader = helper.ExecuteReader("Select ToObjectID,FromObjectID From Relationships where " & expectedFilter)
                Dim id As Guid
                While reader.Reader.Read()
                    id = reader.Reader.GetGuid(0)
                    ' The yielded id is always the far end. For start A, a row From=A,To=B gives B
                    ' from ToObjectID. A row From=B,To=A gives A in column 0, so FromObjectID B is
                    ' taken instead.
                    If id = fromObjectId Then
                        id = reader.Reader.GetGuid(1)
                    End If
                    Yield id
                End While
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads the rows SelectByObject returns and keeps the object on whichever side carries the
    ''' wanted relation type.
    ''' </summary>
    Private Shared Iterator Function GetRelationshipsEnumeratorDirect(ByVal fromObjectId As Guid, ByVal fromObjectTypeId As Guid, ByVal untilRelTypeId As Guid) As IEnumerable(Of Guid)

        Using reader = SelectByObject(fromObjectId, fromObjectTypeId)
            Dim currentTypeId As Guid
            Dim currentId As Guid
            While reader.Reader.Read
                currentTypeId = reader.Reader.GetGuid(reader.Reader.GetOrdinal("FromRelTypeID"))
                currentId = Guid.Empty
                ' The From side is checked first, so when both types equal untilRelTypeId the
                ' FromObjectID wins.
                If currentTypeId = untilRelTypeId Then
                    currentId = reader.Reader.GetGuid(reader.Reader.GetOrdinal("FromObjectID"))
                Else
                    currentTypeId = reader.Reader.GetGuid(reader.Reader.GetOrdinal("ToRelTypeID"))
                    If currentTypeId = untilRelTypeId Then
                        currentId = reader.Reader.GetGuid(reader.Reader.GetOrdinal("ToObjectID"))
                    End If
                End If
                ' A row with no matching side leaves Guid.Empty and is skipped, as is a match that
                ' points back at the start object.
                If currentId <> Guid.Empty AndAlso currentId <> fromObjectId Then
                    Yield currentId
                End If
            End While
        End Using
    End Function

End Structure
