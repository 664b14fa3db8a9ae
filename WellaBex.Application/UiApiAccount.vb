' Builds serializable account snapshots from GlobalCache for the UI API: a skeleton carries only
' the moniker and fields, while a full fetch adds names, phone and website. Id is taken from the
' Account moniker.
Imports System.Runtime.Serialization
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData


<Serializable, DataContract>
Public Structure UiApiAccount : Implements IHasId

    <DataMember>
    Public Property Account As UiApiActiveObjectMoniker

    <DataMember>
    Public Property CoreName As String

    <DataMember>
    Public Property BranchName As String

    <DataMember>
    Public Property Phone As String
    <DataMember>
    Public Property Website As String

    <DataMember>
    Public Property Fields As UiApiField()

    Public ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return Account.ObjectID
        End Get
    End Property

#Region " Factory "

    ''' <summary>
    ''' Skeleton and full fetches share Fetch and differ only in isFull.
    ''' </summary>
    Public Shared Function FetchSkeleton(ByVal id As Guid) As UiApiAccount
        Return Fetch(id, False)
    End Function

    Public Shared Function FetchFull(ByVal id As Guid) As UiApiAccount
        Return Fetch(id, True)
    End Function

    Private Shared Function Fetch(ByVal id As Guid, ByVal isFull As Boolean) As UiApiAccount
        Dim apiAccount As New UiApiAccount
        Dim activeAccount = GlobalCache.Instance.FetchActiveAccount(id, False)

        apiAccount.Account = UiApiActiveObjectMoniker.Parse(activeAccount)

        If isFull Then
            apiAccount.CoreName = activeAccount.CoreName
            apiAccount.BranchName = activeAccount.BranchName
            apiAccount.Phone = activeAccount.CompanyPhone
            apiAccount.Website = activeAccount.Website
        End If

        ' Fields is filled after Account because ToFields receives apiAccount.Id, which reads
        ' Account.ObjectID; isFull is passed on to ToFields as well.
        apiAccount.Fields = activeAccount.DetailDatas.ToFields(apiAccount.Id, isFull)

        Return apiAccount
    End Function

#End Region

End Structure
