' Read-only, combo-capable list of the accounts the current user may see. DataPortal_Fetch first
' gets the user's permitted account ids. It then loads account rows, keeping only permitted ids
' and only the first row for each. Every loaded account is given an empty address, and then all
' branch rows are walked to assign addresses to accounts in the list.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

#Region " AccountList class "
<Serializable()> _
Partial Public Class AccountList
    Inherits CslaReadOnlyComboCollection(Of AccountList, AccountInfo)

    ''' <summary>
    ''' The returned companion keeps this list as its Parent.
    ''' </summary>
    Public Function CreateComboSource() As IAccountListCompanion
        Dim result As New ComboSource
        result.Parent = Me
        Return result
    End Function

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        ' Permitted ids for the connection's current user; they filter the rows in Fetch.
        Dim accountIds As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Using accReader As New SafeExclusiveDataReader(TAccounts.SelectAllInfo())
            Fetch(accReader, accountIds)
        End Using

        ' Each account first gets an empty address, so accounts without a branch row never trigger
        ' the lazy lookup in AccountInfo.Address. The dictionary then finds the account for each
        ' branch row.
        Dim accLoaded As New Dictionary(Of Guid, AccountInfo)
        For Each accInfo As AccountInfo In Me
            accLoaded(accInfo.AccountId) = accInfo
            accInfo.ReadAddressFromBranch(Nothing)
        Next

        ' Reads branch rows for all accounts. A later row for the same account replaces the
        ' address assigned by an earlier one.
        Using reader As New SafeExclusiveDataReader(TBranches.SelectByAccounts(Nothing, True))
            While reader.Read()
                Dim accountId As Guid = reader.GetGuid("AccountID")
                ' Rows with an empty account id, or for accounts not in this list, are skipped.
                If accountId <> Guid.Empty AndAlso accLoaded.ContainsKey(accountId) Then
                    Dim accInfo As AccountInfo = accLoaded(accountId)
                    accInfo.ReadAddressFromBranch(reader)
                End If
            End While
        End Using
    End Sub

    Private Overloads Sub Fetch(ByVal reader As SafeDataReader, ByVal accIdList As HashSet(Of Guid))
        Me.StartFetch()

        ' With a Nothing id list, every row is added, duplicates included. Otherwise existingIds
        ' starts from the items already present, and each row is added only if its id is permitted
        ' and not seen yet.
        Dim existingIds As HashSet(Of Guid)
        If (accIdList Is Nothing) Then
            existingIds = Nothing
        Else
            existingIds = New HashSet(Of Guid)
            For Each accInfo As AccountInfo In Me
                existingIds.Add(accInfo.AccountId)
            Next
        End If

        While reader.Read()
            Dim accInfo As New AccountInfo(reader)
            If (existingIds Is Nothing) Then
                Me.Add(accInfo)
            ElseIf (Not existingIds.Contains(accInfo.AccountId) AndAlso accIdList.Contains(accInfo.AccountId)) Then
                Me.Add(accInfo)
                existingIds.Add(accInfo.AccountId)
            End If
        End While

        Me.EndFetch()
    End Sub

    Public Function GetAccountInfoById(ByVal id As Guid) As AccountInfo
        ' Delegates to the base collection's Find by id.
        Return Me.Find(id)
    End Function

End Class
#End Region
