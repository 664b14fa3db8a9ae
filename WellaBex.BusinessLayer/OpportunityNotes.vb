' Holds the notes of one opportunity, built on CslaSubObjectCollectionBase. The base class calls
' FetchObject to turn each reader row into a note, and PrepareItem to stamp each item with the
' parent's id. A note whose crypto key is unavailable comes back from FetchObject as Nothing
' instead of the note. A shared helper also returns notes for many opportunities as a DataTable
' for reports.
Imports System.Collections.Generic
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class OpportunityNotes
    Inherits CslaSubObjectCollectionBase(Of OpportunityNotes, OpportunityNote)
    Implements IOpportunitySubObject

    Public Sub New(ByVal parentObj As Opportunity)
        MyBase.New(parentObj)
    End Sub

    Public Sub New(ByVal parentId As Guid)
        MyBase.New(parentId, False)
    End Sub

    ''' <summary>
    ''' Returns a plain DataTable from the table layer; no OpportunityNote objects are built, so
    ''' nothing is decrypted here.
    ''' </summary>
    Public Shared Function GetAllOpportunitiesNotes(ByVal ids As IEnumerable(Of Guid), ByVal queryParameters As WellaBex.Reporting.IReportingParameters) As DataTable
        Return TOpportunityNotes.SelectAllOpportunitiesNotes(ids, queryParameters)
    End Function


    Protected Overrides Function FetchObject(ByVal dr As SafeDataReader, ByVal getRecords As FillRecordParameters) As OpportunityNote
        Dim result As OpportunityNote = OpportunityNote.GetOpportunityNote(dr, getRecords)
        ' Returns Nothing instead of the note when its crypto key is unavailable, and otherwise
        ' passes the note through unchanged.
        Return If(result IsNot Nothing AndAlso result.CryptoKey IsNot Nothing AndAlso result.CryptoKey.IsUnavailable, Nothing, result)
    End Function

    ''' <summary>
    ''' Stamps the collection's parent id on the item, so every note it prepares refers to this
    ''' opportunity.
    ''' </summary>
    Protected Overrides Sub PrepareItem(ByVal item As OpportunityNote)
        item.OpportunityId = OpportunityID
    End Sub


    ''' <summary>
    ''' Same value as ParentID, exposed under the IOpportunitySubObject name.
    ''' </summary>
    Public ReadOnly Property OpportunityID() As Guid Implements IOpportunitySubObject.OpportunityID
        Get
            Return ParentID
        End Get
    End Property

End Class
