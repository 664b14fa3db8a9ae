''' <summary>
''' Holds the option values of one contact as a child collection. It is filled row by row from a
''' data reader or copied from another sequence, and it passes a save of the parent contact on to
''' each item. Both fetching and updating are wrapped in StartFetch and EndFetch.
''' </summary>
<Serializable()> _
Public Class ContactOptionDatas
    Inherits CslaBusinessCollectionBase(Of ContactOptionDatas, ContactOptionData)
    Implements IUpdateableChild(Of Contact)

    Private Sub New()
        MarkAsChild()
    End Sub
    ''' <summary>
    ''' All callers share this collection. It is created on first use and holds one placeholder item
    ''' with the text "..loading..".
    ''' </summary>
    Shared _loading As ContactOptionDatas
    Public Shared ReadOnly Property Loading As ContactOptionDatas
        Get
            If _loading Is Nothing Then
                _loading = New ContactOptionDatas(New ContactOptionData() {New ContactOptionData("..loading..")})
            End If
            Return _loading
        End Get
    End Property

    Friend Shared Function NewContactOptionDatas() As ContactOptionDatas
        Return New ContactOptionDatas()
    End Function

    Friend Shared Function GetContactOptionDatas(ByVal dr As Csla.Data.SafeDataReader) As ContactOptionDatas
        Return New ContactOptionDatas(dr)
    End Function

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

    Friend Sub New(ByVal list As System.Collections.Generic.IEnumerable(Of ContactOptionData))
        MarkAsChild()
        Me.Import(list, False)
    End Sub

    Public Function GetSortedContactOptionDatas(ByVal propertyName As String, _
                ByVal direction As ComponentModel.ListSortDirection) As ContactOptionDatas
        ' Sorts a view over this collection, then copies that order into a new collection, leaving
        ' this one unchanged.
        Dim sorted As New Csla.SortedBindingList(Of ContactOptionData)(Me)
        sorted.ApplySort(propertyName, direction)
        Return New ContactOptionDatas(sorted)
    End Function

    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        While dr.Read()
            Add(ContactOptionData.GetContactOptionData(dr))
        End While
        EndFetch()
    End Sub

    Friend Sub Update(ByVal contact As Contact)

        StartFetch()
        ' The Finally block makes sure EndFetch pairs with StartFetch even when an item's update
        ' throws.
        Try

        For Each optionData As ContactOptionData In Me
            optionData.Update(contact)
        Next

        Finally
            EndFetch()
        End Try

    End Sub

    ''' <summary>
    ''' Interface entry that forwards to the Friend Update.
    ''' </summary>
    Private Sub UpdateableChildUpdate(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub
End Class
