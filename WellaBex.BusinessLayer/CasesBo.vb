' Lists cases as CaseGeneral items. They are loaded through the DataPortal with a
' FindCasesCriteria, or with a default one when none is given, or else from a reader the caller
' supplies. A portal fetch first gets the current user's account and contact ID sets and the
' extension field list. It then maps the filter to a CaseSearchCriteria for TCases.SelectAll,
' reads each row with those fields, and finally runs FetchDetails. Shared helpers check and build
' a cached case snapshot through CaseSnapshotHelper, and a shared one-item placeholder list is
' available while real data loads.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.DAL
Imports WellaBex.DataLayer
Imports WellaBex.DataLayer.DatabaseExtensions
Imports WellaBex.CommonData

Partial Public Class Cases
    Inherits CslaBusinessIndexedCollection(Of Cases, CaseGeneral)

#Region " Restriction help "
    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return TCases.Supported
        End Get
    End Property
#End Region

#Region " Business Rules "
    Public Shared Function ValidateCachedSnapshot() As Boolean
        ' The helper's fields are prepared before they are validated, and the Using block disposes
        ' the helper whatever the result.
        Using Help As New CaseSnapshotHelper
            Help.PrepareFields()
            Return Help.ValidateSnapshotFields()
        End Using
    End Function

    Public Shared Function GetExtFieldNames() As DatabaseFieldInfo()
        Return CaseSnapshotHelper.GetCustomFields()
    End Function

    Public Shared Sub CreateCachedSnapshot()
        Using Help As New CaseSnapshotHelper
            Help.DoWork()
        End Using
    End Sub
#End Region

#Region " Factory Methods "
    Protected Overrides Function AddNewCore() As Object
        Dim newObject As CaseGeneral = CaseGeneral.NewCase
        ' New items are marked as children before Add, so they are saved with the list.
        newObject.MarkChild()
        Me.Add(newObject)
        Return newObject
    End Function

    Friend Shared Function NewCases() As Cases
        Return New Cases
    End Function

    Private Sub New()
        ' require use of factory method 
    End Sub

    ''' <summary>
    ''' Built on first read and reused afterwards, so every caller gets the same list.
    ''' </summary>
    Private Shared _loading As Cases
    ''' <summary>
    ''' Gets a loading collection.
    ''' </summary>
    ''' <value>The loading.</value>
    Public Shared ReadOnly Property Loading() As Cases
        Get
            If _loading Is Nothing Then
                ' A single placeholder case is shown in place of real rows; the list is not a
                ' child.
                Dim elements As CaseGeneral() = {New CaseGeneral("..loading..")}
                _loading = New Cases(elements, False)
            End If
            Return _loading
        End Get
    End Property

    Public Sub New(ByVal elements As IEnumerable(Of CaseGeneral), ByVal isChild As Boolean)
        ' isChild decides whether the list is saved with a parent; the elements are imported as
        ' given.
        If isChild Then MarkAsChild()
        Import(elements, False)
    End Sub

#Region "Sync Only"
    Private Sub New(ByVal dr As SafeDataReader, ByVal userAccountList As HashSet(Of Guid), ByVal userContactList As HashSet(Of Guid), ByVal fields() As DatabaseFieldInfo)
        ' Lists built from a caller's reader are always children.
        MarkAsChild()
        Me.Fetch(dr, userAccountList, userContactList, fields)
    End Sub

    Friend Shared Function GetCases(ByVal dr As SafeDataReader, ByVal userAccountList As HashSet(Of Guid), ByVal userContactList As HashSet(Of Guid), ByVal fields() As DatabaseFieldInfo) As Cases
        Return New Cases(dr, userAccountList, userContactList, fields)
    End Function
#End Region

    Public Shared Function GetCases() As Cases
        ' Passing Nothing routes to the Object overload of DataPortal_Fetch, which fetches with a
        ' default FindCasesCriteria.
        Return DataPortal.Fetch(Of Cases)(Nothing)
    End Function
    Public Shared Function GetCases(ByVal filter As FindCasesCriteria) As Cases
        Return DataPortal.Fetch(Of Cases)(filter)
    End Function

    Public Function GetItem(ByVal id As Guid) As CaseGeneral
        ' This is a linear scan: it returns the first item with the ID, or Nothing when none
        ' matches.
        Dim Result As CaseGeneral = Nothing
        For Each tmp As CaseGeneral In Me
            If tmp.CaseID = id Then
                Result = tmp
                Exit For
            End If
        Next
        Return Result
    End Function

    Public Sub AddItem(ByVal item As CaseGeneral)
        ' Marked as a child before adding, so the item is saved with the list; the base AddItem adds it also
        ' while the folder's grid holds the list read-only.
        item.MarkChild()
        MyBase.AddItem(item)
    End Sub
#End Region

#Region " Data Access "
    Private Class FindCriteria
        Public Product As String
        Public CasesStage As String
        Public AccountName As String

        Public Sub New(ByVal accountName As String, ByVal product As String, ByVal CasesStage As String)
            Me.Product = product
            Me.CasesStage = CasesStage
            Me.AccountName = accountName
        End Sub
    End Class

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)
        DataPortal_Fetch(New Cases.FindCasesCriteria)
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Cases.FindCasesCriteria)
        ' Both ID sets belong to the user of the current connection.
        Dim userAccountList = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userContactList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim ExtFields() As DatabaseFieldInfo = Cases.GetExtFieldNames()

        Dim repCriteria As New CaseSearchCriteria
        ' Only the case number, date range and closed flag are copied here; the free-text Search
        ' goes to SelectAll as its own argument.
        With repCriteria
            .CaseNumber = criteria.CaseNumber
            .DateMax = criteria.DateMax
            .DateMin = criteria.DateMin
            .IncludeClosed = criteria.IncludeClosed
        End With
        ' The reader is closed once every row is in the list, before the detail fetch.
        Using dr = New SafeExclusiveDataReader(TCases.SelectAll(criteria.Search, repCriteria))
            Fetch(dr, userAccountList, userContactList, ExtFields)
        End Using

        FetchDetails()
        FetchDetails()
    End Sub

    Private Overloads Sub Fetch(ByVal dr As SafeDataReader, ByVal accIdList As HashSet(Of Guid), _
                                ByVal cntIdList As HashSet(Of Guid), ByVal extFields() As DatabaseFieldInfo)
        ' StartFetch and EndFetch bracket the whole load.
        StartFetch()
        Dim userId As Guid = ConnectionManager.UserId
        Dim obj As CaseGeneral
        While dr.Read
            ' Each row becomes a CaseGeneral read with the extension field list, so the field list
            ' must match the columns the query returns.
            obj = CaseGeneral.GetCase(dr, extFields)
            Me.Add(obj)
        End While
        EndFetch()
    End Sub
#End Region

End Class
