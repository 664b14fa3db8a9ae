' Holds the editable child collection of OpportunityTabData rows belonging to one owner. It is
' built empty or filled from a reader with one item per row. Saving stamps each item with the
' owner's OpportunityID before the base class saves the items.
Imports Csla

<Serializable()> _
Public Class OpportunityTabDatas
    Inherits CslaBusinessCollectionBase(Of OpportunityTabDatas, OpportunityTabData)

#Region " Business Methods "

#End Region

#Region " Validation Rules "

#End Region

#Region " Constructors "

    Friend Shared Function NewOpportunityTabDatas() As OpportunityTabDatas
        Return New OpportunityTabDatas
    End Function

    Friend Shared Function GetOpportunityTabDatas(ByVal dr As Csla.Data.SafeDataReader) As OpportunityTabDatas
        Return New OpportunityTabDatas(dr)
    End Function
    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

#End Region

#Region " Data Access Methods "

    ''' <summary>
    ''' Public wrapper around the base Add so callers outside the class can append items.
    ''' </summary>
    Public Sub AddItem(ByVal item As OpportunityTabData)
        MyBase.Add(item)
    End Sub

    ''' <summary>
    ''' Consumes every remaining row of the reader and turns each one into a child item.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        While dr.Read
            MyBase.Add(OpportunityTabData.GetOpportunityTabData(dr))
        End While
        EndFetch()
    End Sub

    ''' <summary>
    ''' The owner id must be set on every item before SaveAllItems so that inserted rows carry their
    ''' owner key.
    ''' </summary>
    Friend Sub Update(ByVal opportunity As Opportunity)
        For Each taDataItem As OpportunityTabData In Me
            taDataItem.SetParent(opportunity)
        Next
        SaveAllItems()
    End Sub
#End Region

End Class
