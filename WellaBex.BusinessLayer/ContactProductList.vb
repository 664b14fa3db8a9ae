' Holds a read-only list of ContactProductInfo items loaded through DataPortal.Fetch. The criteria
' type picks the overload: Nothing runs the Object overload, which reads every product, and
' ContactCriteria runs the overload that reads one contact's products. Both paths load rows
' through the shared Fetch. Item(id) looks items up in a Guid dictionary built on first use and
' dropped on a list Reset. SameAs tells whether two lists hold equal products in any order.
Imports System.ComponentModel
Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data

<Serializable()> _
Public Class ContactProductList
    Inherits CslaReadOnlyCollection(Of ContactProductList, ContactProductInfo)

#Region "Shared Methods and Properties"

#End Region

#Region "Business Methods"

    ''' <summary>
    ''' NonSerialized means the dictionary is empty after the list crosses the data portal, and Item
    ''' rebuilds it on next use.
    ''' </summary>
    <NonSerialized(), NotUndoable()> Private dictIndexer As Dictionary(Of Guid, ContactProductInfo)

    Public Function SameAs(ByVal l As ContactProductList) As Boolean
        ' Counts must match first. For example, {A,B} against {B,A} gives True and {A,B} against
        ' {A,C} gives False. Duplicate ids in l make ToDictionary throw.
        If Count = l.Count Then
            Dim match As Dictionary(Of Guid, ContactProductInfo) = l.ToDictionary(Function(x) x.ContactProductId)
            For Each prod As ContactProductInfo In Me
                If Not match.ContainsKey(prod.ContactProductId) OrElse _
                Not match(prod.ContactProductId).SameAs(prod) Then
                    Return False
                End If
            Next
            Return True
        End If
        Return False
    End Function
    Protected Overrides Sub OnListChanged(ByVal e As System.ComponentModel.ListChangedEventArgs)
        Select Case e.ListChangedType
            ' Only a Reset discards the cached index; the ItemAdded and ItemDeleted cases do
            ' nothing.
            Case ListChangedType.Reset
                dictIndexer = Nothing
            Case ListChangedType.ItemAdded
            Case ListChangedType.ItemDeleted
        End Select
        MyBase.OnListChanged(e)
    End Sub


    Public ReadOnly Property Item(ByVal id As Guid) As ContactProductInfo
        Get
            Dim tmp As ContactProductInfo
            If dictIndexer Is Nothing Then
                dictIndexer = New Dictionary(Of Guid, ContactProductInfo)
                For Each tmp In Me
                    ' Indexer assignment rather than Add, so a duplicate id keeps the last item
                    ' instead of throwing.
                    dictIndexer(tmp.ContactProductId) = tmp
                Next
            End If
            ' An unknown id returns Nothing rather than raising an exception.
            If dictIndexer.ContainsKey(id) Then
                Return dictIndexer(id)
            Else
                Return Nothing
            End If
        End Get

    End Property
#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

#End Region
    Private Sub New(ByVal list As IList(Of ContactProductInfo))
        ' The list is unlocked only while items are copied in, then locked again.
        Me.IsReadOnly = False
        For Each contact As ContactProductInfo In list
            Add(contact)
        Next
        Me.IsReadOnly = True
    End Sub
#Region "Factory Methods"
    Public Shared Function GetContactProductList() As ContactProductList
        Return DataPortal.Fetch(Of ContactProductList)(Nothing)
    End Function

    Public Shared Function GetContactProductListForContact(ByVal contactId As Guid) As ContactProductList
        Return DataPortal.Fetch(Of ContactProductList)(New ContactCriteria(contactId))
    End Function


#End Region

#Region "Data Access"

    ' called to load data after object has been created
    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        Using reader = New SafeExclusiveDataReader(TContactProducts.SelectAll)
            Fetch(reader)
        End Using
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As ContactCriteria)
        Using reader = New SafeExclusiveDataReader(TContactProducts.SelectForContact(criteria.ContactId))
            Fetch(reader)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()
        While reader.Read()
            Dim c As New ContactProductInfo(reader)
            Add(c)
        End While
        EndFetch()
    End Sub

#End Region

    ''' <summary>
    ''' Its type alone selects the per-contact DataPortal_Fetch overload.
    ''' </summary>
    <Serializable()> _
    Private Class ContactCriteria
        Public ContactId As Guid
        Public Sub New(ByVal contactId As Guid)
            Me.ContactId = contactId
        End Sub
    End Class
End Class
