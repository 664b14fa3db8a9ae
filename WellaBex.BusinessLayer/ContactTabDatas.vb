' Holds the ContactTabData children of a Contact. Rows are loaded from a data reader into a child
' collection, and Update later writes deletions, inserts and edits back for the owning contact.
' StartFetch and EndFetch bracket both the bulk load and the save. Update can also be reached
' through the IUpdateableChild(Of Contact) interface. A shared Loading instance holding a single
' placeholder item can be shown in place of the list before real data exists.
Imports CommonData = WellaBex.CommonData
Imports DataLayer = WellaBex.DataLayer

<Serializable()> _
Public Class ContactTabDatas
    Inherits CslaBusinessCollectionBase(Of ContactTabDatas, ContactTabData)
    Implements IUpdateableChild(Of Contact)


#Region " Loading "

    ''' <summary>
    ''' Created on first read and then shared by every caller; nothing here ever resets it.
    ''' </summary>
    Private Shared _loading As ContactTabDatas
    Public Shared ReadOnly Property Loading() As ContactTabDatas
        Get
            If _loading Is Nothing Then
                _loading = New ContactTabDatas(New ContactTabData() {New ContactTabData("..loading..")})
            End If
            Return _loading
        End Get
    End Property

    ''' <summary>
    ''' Builds a child list that already holds the given items; the Loading placeholder is built
    ''' through this path.
    ''' </summary>
    Friend Sub New(ByVal elements As IEnumerable(Of ContactTabData))
        MarkAsChild()
        Import(elements, False)
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function NewContactTabDatas() As ContactTabDatas
        Return New ContactTabDatas()
    End Function


    Friend Shared Function GetContactTabDatas(ByVal dr As Csla.Data.SafeDataReader) As ContactTabDatas
        Return New ContactTabDatas(dr)
    End Function


    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub


#End Region

#Region " Business Methods "

    Public Overloads Sub AddItem(ByVal item As ContactTabData)
        MyBase.Add(item)
    End Sub

#End Region

#Region " Data Access Methods "

    Private Overloads Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        Me.StartFetch()
        Do While dr.Read()
            MyBase.Add(ContactTabData.GetContactTabData(dr))
        Loop

        Me.EndFetch()
    End Sub

    Friend Overloads Sub Update(ByVal contact As Contact)

        ' update all our child ContactTabData objects
        Me.StartFetch()
        Try
        ' Deletions run before inserts and updates. The deleted list is then cleared, so a later
        ' Update does not delete the same rows again.
        For Each Child As ContactTabData In Me.DeletedList
            Child.DeleteSelf()
        Next
        Me.DeletedList.Clear()

        For Each child As ContactTabData In Me
            ' New children are inserted and changed existing ones are updated; unchanged children
            ' are skipped.
            If child.IsNew Then
                child.Insert(contact)
            ElseIf child.IsDirty Then
                child.Update(contact)
            End If
        Next
        Finally
            ' Finally makes EndFetch run even when a child save throws, so the bracket opened by
            ' StartFetch is always closed.
            Me.EndFetch()
        End Try
    End Sub

    Private Sub IUpdateableChild_Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub

#End Region

End Class
