' Holds the campaign elements of one campaign as a child list. Loading goes through SelectAll or a
' reader and adds one CampaignElement per row between StartFetch and EndFetch. Saving is driven by
' the parent through Update, which first saves deleted children, then clears the deleted list,
' then inserts new children or updates dirty ones with the parent campaign.
Imports System
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports Csla.Serialization
Imports Csla.Serialization.Mobile
Imports WellaBex.DataLayer
Imports WellaBex.DataLayer.DbConstants

<Serializable()> _
Public Class CampaignElements
    Inherits CslaBusinessCollectionBase(Of CampaignElements, CampaignElement)

    'Start custom code
    Protected Overrides Function AddNewCore() As Object
        Dim retValue As CampaignElement
        ' Items come from the parameterless factory, so they have no campaign ID until the parent
        ' save passes one to Insert.
        retValue = CampaignElement.NewCampaignElement()
        PrepareItem(retValue)
        ' The index is Count - 1 because PrepareItem has already appended the item.
        OnListChanged(New System.ComponentModel.ListChangedEventArgs _
                      (ComponentModel.ListChangedType.ItemAdded, Me.Count - 1))
        Return retValue
    End Function
    Protected Overrides Sub PrepareItem(ByVal item As CampaignElement)
        MyBase.PrepareItem(item)
        item.MarkChild()
        ' Adding through Items bypasses the list's own add path and its notification, which is why
        ' AddNewCore raises ItemAdded itself.
        Items.Add(item)
    End Sub
    'End custom code

    Friend Shared Function NewCampaignElements() As CampaignElements
        Return New CampaignElements()
    End Function

    Friend Shared Function GetCampaignElements(ByVal dr As SafeDataReader) As CampaignElements
        Return New CampaignElements(dr)
    End Function

    Friend Shared Function SelectAll(ByVal parentID As Guid) As CampaignElements
        Dim objc As CampaignElements
        ' The reader is disposed only after every row has been read into the list.
        Using dr = New SafeExclusiveDataReader(TCampaignElement.SelectByCampaign(parentID))
            objc = New CampaignElements(dr)
        End Using
        Return objc
    End Function

    Friend Sub New()
        ' Prevent direct creation.
    End Sub

    Friend Sub New(ByVal list As IEnumerable(Of CampaignElement))
        Me.New()
        Import(list, False)
    End Sub

    Private Sub New(ByVal dr As SafeDataReader)
        Me.New()
        Fetch(dr)
    End Sub

    Public Function GetSortedCampaignElements(ByVal propertyName As String, ByVal direction As ListSortDirection) As CampaignElements
        ' The sort works on a SortedBindingList view; the result is a new list built from that
        ' view, and this list keeps its order.
        Dim sortedList As New SortedBindingList(Of CampaignElement)(Me)
        sortedList.ApplySort(propertyName, direction)

        Return New CampaignElements(sortedList)
    End Function

    Private Sub Fetch(ByVal dr As SafeDataReader)
        StartFetch()
        While dr.Read
            Add(CampaignElement.GetCampaignElement(dr))
        End While
        EndFetch()
    End Sub

    Friend Overloads Sub Update(ByVal parent As ICampaign)
        ' The Finally makes EndFetch run even when a child save throws.
        StartFetch()
        Try

        ' For EditableChildList, immediately run through any
        ' deleted items and delete them
        For Each child As CampaignElement In Me.DeletedList
            child.SaveObject()
        Next

        ' Now that they are deleted, remove them from memory too
        Me.DeletedList.Clear()

        ' Add/update any current child objects
        For Each child As CampaignElement In Me
            ' Children that are neither new nor dirty are skipped.
            If child.IsNew Then
                ' New child object
                child.Insert(parent)
            ElseIf child.IsDirty Then
                ' Existing child object
                child.Update(parent)
            End If
        Next
        Finally
            EndFetch()
        End Try
    End Sub

End Class
