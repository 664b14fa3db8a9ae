' Holds a read-only, serializable list of ContactInfo items and builds it either from the database
' or from an existing sequence. DataPortal_Fetch and FindContactsByID both open a short-version
' contact reader and hand it to the private Fetch. Given an id set, Fetch keeps only records in
' that set that are not already in the list. GetSortedContactList sorts through a CSLA sorted view
' and copies the result into a new list with the sequence constructor, which lowers IsReadOnly
' only around its Add calls. Display text comes from the shared GetItemText overload, so other
' code can produce the same text without an item.
Imports System.ComponentModel
Imports WellaBex.DataLayer
Imports Csla.Data

<Serializable()> _
Public Class ContactList
    Inherits CslaReadOnlyComboCollection(Of ContactList, ContactInfo)

    Protected Overrides Function GetItemText(ByVal item As ContactInfo) As String
        Return GetItemText(item.ContactFullName, item.AccountName)
    End Function
    ''' <summary>
    ''' Produces "name (account)": a full name X and account Y give "X (Y)". A null argument leaves
    ''' that slot empty, because String.Format writes nothing for null.
    ''' </summary>
    Public Overloads Shared Function GetItemText(ByVal contactFullName As String, ByVal accountName As String) As String
        Return String.Format("{0} ({1})", contactFullName, accountName)
    End Function


    Private Sub New()
    End Sub

    Public Sub New(ByVal list As IEnumerable(Of ContactInfo))
        'Using CTOR instead of StartFetch() and EndFetch() is 10 times faster.
        'This optimization is usefull when using Sort for example.
        'Some columns are sorted with thousands of records.
        Me.IsReadOnly = False
        For Each item As ContactInfo In list
            Me.Add(item)
        Next
        Me.IsReadOnly = True
    End Sub

    Public Shared Function GetContactInfo(ByVal id As Guid) As ContactInfo
        Return GlobalCache.Instance.GetContactList().GetContactInfoByID(id)
    End Function

    Public Function GetSortedContactList(ByVal propertyName As String, ByVal direction As ListSortDirection) As ContactList
        ' The sorted view wraps this list without reordering it. The copy below is a new
        ' ContactList, so this instance keeps its original order.
        Dim sortedbindinglist As New Csla.SortedBindingList(Of ContactInfo)(Me)
        sortedbindinglist.ApplySort(propertyName, direction)
        Return New ContactList(sortedbindinglist)

    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        ' Only contacts whose id is in the current user's contact id list make it into the list.
        Dim userContactIdList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim getNewVersion As Boolean = False
        Using reader = New SafeExclusiveDataReader(TContacts.SelectAll(Nothing, Nothing, getNewVersion, 0, FillRecordParameters.ShortVersion))
            Me.Fetch(reader, 0, Nothing, userContactIdList, Nothing)
        End Using
    End Sub

    Public Sub FindContactsByID(ByVal ids As IEnumerable(Of Guid))
        Using reader = New SafeExclusiveDataReader(TContacts.SelectAll(ids, Nothing, False, 0, FillRecordParameters.ShortVersion))
            ' Adds to the existing contents. With the list holding A and ids {A, B}, a reader
            ' returning A and B adds only B. ids is enumerated twice, once for the query and once
            ' for the filter set.
            Me.Fetch(reader, 0, Nothing, New HashSet(Of Guid)(ids), Nothing)
        End Using
    End Sub

    <Serializable()> _
    Public Class FindCriteriaBase
        Public Property AsyncHost() As IAsyncOpHost
        Public Property SortOrder() As ContactSortOrder
    End Class

    ''' <summary>
    ''' When cntIdList is given, a record is added only if its id is in cntIdList, is not already in
    ''' the list, and passes checkAdd. When cntIdList is Nothing, every record that passes checkAdd
    ''' is added with no duplicate check.
    ''' </summary>
    Private Sub Fetch(reader As SafeDataReader, totalCount As Integer, host As IAsyncOpHost, cntIdList As HashSet(Of Guid), checkAdd As Predicate(Of ContactInfo))
        Me.StartFetch()

        'Start - Avoid duplicates.
        Dim hashExisting As HashSet(Of Guid)
        If cntIdList IsNot Nothing Then
            hashExisting = New HashSet(Of Guid)
            For Each i In Me
                hashExisting.Add(i.ContactId)
            Next
        Else
            hashExisting = Nothing
        End If
        'End - Avoid duplicates

        'Reads every record in source DataReader and updates the final CommonData List.
        Do While reader.Read()
            Dim itm As New ContactInfo(reader)
            If hashExisting Is Nothing Then
                If checkAdd Is Nothing OrElse checkAdd(itm) Then
                    Me.Add(itm)
                End If
            ElseIf hashExisting.Contains(itm.ContactId) = False Then
                If cntIdList.Contains(itm.ContactId) Then
                    If checkAdd Is Nothing OrElse checkAdd(itm) Then
                        Me.Add(itm)
                        ' Recording the id here also drops later duplicates that come from the
                        ' same reader.
                        hashExisting.Add(itm.ContactId)
                    End If
                End If
            End If
        Loop
        Me.EndFetch()
    End Sub

    Public Function GetContactInfoByID(ByVal id As System.Guid) As ContactInfo
        Return Me.Find(id)
    End Function
End Class
