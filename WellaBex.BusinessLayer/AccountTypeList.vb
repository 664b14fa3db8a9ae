' Loads account types into a read-only list, either all of them or those for one account, each row
' becoming an AccountTypeInfo through its reader constructor. A Guid indexer looks items up
' through a dictionary built lazily on first use and dropped on a list reset. SameAs compares two
' lists by id and content regardless of item order.
#Region " Imports "

Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex
Imports WellaBex.DataLayer
#End Region

''' <summary>
''' ReadOnlyCollection containing a list of AccountTypeInfo
''' </summary>
<Serializable()>
Public Class AccountTypeList
    Inherits CslaReadOnlyCollection(Of AccountTypeList, AccountTypeInfo)

    ''' <summary>
    ''' Cache for the Guid indexer; excluded from serialization and undo, so after deserialization
    ''' it is Nothing and is rebuilt on demand.
    ''' </summary>
    <NonSerialized()> _
    <NotUndoableAttribute()> _
    Private dictIndexer As System.Collections.Generic.Dictionary(Of Guid, AccountTypeInfo)

#Region " Sameness Test "

    Public Overloads Function SameAs(ByVal l As AccountTypeList) As Boolean

        If Me.Count = l.Count Then

            ' Indexes the other list by id; ToDictionary throws if that list holds the same id
            ' twice. This local hides the field of the same name.
            Dim dictIndexer = l.ToDictionary(Of Guid)(Function(x) x.AccountTypeId)
            For Each myItem In Me
                If dictIndexer.ContainsKey(myItem.AccountTypeId) Then
                    ' Equal counts plus every own item found there with the same values means the
                    ' lists match; for example [A, B] and [B, A] compare equal.
                    If dictIndexer(myItem.AccountTypeId).SameAs(myItem) Then
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Next

            Return True
        End If
        Return False
    End Function

#End Region

#Region " Indexer "

    Protected Overrides Sub OnListChanged(ByVal e As ListChangedEventArgs)
        Select Case e.ListChangedType
            Case ListChangedType.ItemAdded
            Case ListChangedType.ItemDeleted
            Case ListChangedType.Reset
                ' Reset discards the cache, so the next Guid lookup rebuilds it from the current
                ' items.
                dictIndexer = Nothing
        End Select
        MyBase.OnListChanged(e)
    End Sub

    Default Public Overloads ReadOnly Property Item(ByVal id As Guid) As AccountTypeInfo
        Get
            If (dictIndexer Is Nothing) Then
                dictIndexer = New System.Collections.Generic.Dictionary(Of Guid, AccountTypeInfo)
                For Each pi As AccountTypeInfo In Me
                    ' Assignment rather than Add, so a repeated id keeps the last item instead of
                    ' throwing.
                    dictIndexer(pi.AccountTypeId) = pi
                Next
            End If
            If dictIndexer.ContainsKey(id) Then
                Return dictIndexer(id)
            Else
                ' An unknown id yields Nothing, not an exception.
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region " Static Factory Methods "

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub New(ByVal list As System.Collections.Generic.IList(Of AccountTypeInfo))
        ' The list is read-only once built, so the flag is lifted only while the items are added.
        Me.IsReadOnly = False
        For Each item As AccountTypeInfo In list
            Me.Add(item)
        Next
        Me.IsReadOnly = True
    End Sub


    Public Shared Function GetAccountTypeList() As AccountTypeList
        ' A Nothing criteria selects the Object overload of DataPortal_Fetch, which loads every
        ' account type.
        Return DataPortal.Fetch(Of AccountTypeList)(Nothing)
    End Function

    Public Shared Function GetAccountTypeListForAccount(ByVal accountId As Guid) As AccountTypeList
        Return DataPortal.Fetch(Of AccountTypeList)(New AccountCriteria(accountId))
    End Function

#End Region

#Region " Data Access "
    ' used to implement child collection
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TAccountTypes.SelectAll)
            Fetch(dr)
        End Using

    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As AccountCriteria)

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TAccountTypes.SelectForAccount(criteria.AccountId))
            Fetch(dr)
        End Using

    End Sub

    Private Overloads Sub Fetch(ByVal reader As SafeDataReader)

        ' StartFetch and EndFetch bracket the loading loop; both fetch paths share this method.
        StartFetch()
        Dim info As AccountTypeInfo

        While reader.Read
            info = New AccountTypeInfo(reader)
            Me.Add(info)
        End While
        EndFetch()

    End Sub

#End Region

#Region " Nested Classes "

    Private Class AccountCriteria
        Public AccountId As Guid
        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub
    End Class

#End Region

End Class
