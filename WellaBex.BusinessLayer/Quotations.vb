' Loads quotations through the data portal and keeps, for the current user, those whose account,
' owner or contact they are allowed to see. The Object, FindQuotationCriteria and String fetch
' overloads each choose a query, pass its reader through the shared Fetch filter, and then load
' every loaded quotation's details in one batch through FetchDetails. Changes are saved through a
' parent Account or Contact: deleted quotations are removed first, then new ones are inserted and
' changed ones updated. Shared helpers also build and validate the quotation snapshot cache and
' return report data tables.
Imports System.Collections.Generic
Imports System.Linq
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.Reporting
Imports WellaBex.DAL
Imports WellaBex.GCF
Imports WellaBex.CommonData

<System.Serializable()> _
Partial Public Class Quotations : Inherits CslaBusinessIndexedCollection(Of Quotations, Quotation)
  Implements IUpdateableChild(Of Account), IUpdateableChild(Of Contact)

#Region " Business Methods "

  ''' <summary>
  ''' Every item that enters the list is marked as a child so that it is saved through the list, not
  ''' on its own.
  ''' </summary>
  Protected Overrides Sub PrepareItem(ByVal item As Quotation)
    item.MarkChild()
  End Sub

  ''' <summary>
  ''' Field definitions are prepared before validation, because validation checks them; the helper
  ''' is disposed when done.
  ''' </summary>
  Public Shared Function ValidateCachedSnapshot() As Boolean
    Using h As New QuotationsSnapshotHelper
      h.PrepareFields()
      Return h.ValidateSnapshotFields
    End Using
  End Function

  Public Shared Function CountAllQuotations(ByVal date_start As Date, ByVal date_end As Date) As Integer
    Return TQuotations.CountAllQuotations(date_start, date_end)
  End Function
  ''' <summary>
  ''' Wraps the two dates in reporting parameters and uses the overload below.
  ''' </summary>
  Public Shared Function GetAllQuotations(ByVal date_start As Date, ByVal date_end As Date) As DataTable
    Dim queryParameters As New ReportingParameters(date_start, date_end)
    Return GetAllQuotations(queryParameters)
  End Function
  Public Shared Function GetAllQuotations(ByVal queryParameters As IReportingParameters) As DataTable
    ' Column names for the multi-type fields (types and products) of accounts and contacts are
    ' derived by the snapshot helpers and passed to the query with all three custom-field sets.
    Dim account_types As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
    Dim account_products As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
    Dim contact_types As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
    Dim contact_products As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

    Return TQuotations.SelectAllQuotations(QuotationsSnapshotHelper.GetCustomFields(), ContactsSnapshotHelper.GetCustomFields(False), AccountsSnapshotHelper.GetCustomFields(False), queryParameters, account_types, account_products, contact_types, contact_products)
  End Function

  Public Shared Function GetQuotationsExtFieldNames() As DatabaseFieldInfo()
    Return QuotationsSnapshotHelper.GetCustomFields()
  End Function
  ''' <summary>
  ''' Finds the quotation that owns a sub-object; any error from Find is logged and Nothing is
  ''' returned, as it is for objects that are not quotation sub-objects.
  ''' </summary>
  Public Overrides Function FindObjectBySubObject(ByVal newObject As Object) As Quotation
    If TypeOf newObject Is IQuotationSubObject Then
      Try
        Return Find(DirectCast(newObject, IQuotationSubObject).QuotationID)
      Catch ex As Exception
        LogService.Log(ex, "")
      End Try
    End If

    Return Nothing
  End Function

  Public Shared Sub CreateCachedSnapshot()
    Using c As New QuotationsSnapshotHelper
      c.DoWork()
    End Using
  End Sub

  ''' <summary>
  ''' Items added through data binding are new quotations, marked as children before they join the
  ''' list.
  ''' </summary>
  Protected Overrides Function AddNewCore() As Object
    Dim item As Quotation = Quotation.NewQuotation()
    item.MarkChild()
    Add(item)
    Return item
  End Function


#End Region

#Region " Factory Methods "

  ''' <summary>
  ''' Shared placeholder list, built on first access, holding one quotation labeled as loading.
  ''' </summary>
  Private Shared _loading As Quotations
  Public Shared ReadOnly Property Loading() As Quotations
    Get
      If _loading Is Nothing Then
        Dim loadingList() As Quotation = {New Quotation("..loading..")}
        _loading = New Quotations(loadingList, False)
      End If
      Return _loading
    End Get
  End Property

  ''' <summary>
  ''' Constructs new Quotations instance
  ''' </summary>
  ''' <param name="elements">Collection of quotations to be managed</param>
  ''' <remarks>Required for import functionality</remarks>
  Public Sub New(ByVal elements As IEnumerable(Of Quotation), ByVal isChild As Boolean)
    ' Lists built for import may stay root lists; only isChild makes them children of a parent
    ' object.
    If isChild Then MarkAsChild()

    Import(elements, False)
  End Sub
  Private Sub New()
    ' require use of factory methods
  End Sub

  ''' <summary>
  ''' Load Quotation from Data Source
  ''' </summary>
  ''' <param name="dr">The data reader pointing to Quotation data.</param>
  Private Sub New(ByVal dr As SafeDataReader, _
                  ByVal userAccountList As HashSet(Of Guid), ByVal userContactList As HashSet(Of Guid), _
                  ByVal fields() As DatabaseFieldInfo, ByVal fillRecords As FillRecordParameters)
    ' use factory methods and do not use direct creation.
    MyBase.MarkAsChild()
    Fetch(dr, userAccountList, userContactList, fields, fillRecords)
  End Sub

  ''' <summary>
  ''' Creates an empty list without a database read.
  ''' </summary>
  Friend Shared Function NewQuotations() As Quotations
    Return New Quotations()
  End Function

  ''' <summary>
  ''' Get all Quotations
  ''' </summary>
  ''' <returns>Quotations</returns>
  ''' <remarks>When creating new instance mark as old; domain objects and their properties will be
  ''' treated as old objects, that is, after objects are loaded from database.</remarks>
  Public Shared Function GetQuotations() As Quotations
    Return DataPortal.Fetch(Of Quotations)(Nothing)
  End Function

  Public Shared Function GetQuotations(ByVal criteria As FindQuotationCriteria) As Quotations
    Return DataPortal.Fetch(Of Quotations)(criteria)
  End Function

  Public Shared Function GetQuotations(ByVal filterName As String) As Quotations
    Return DataPortal.Fetch(Of Quotations)(filterName)
  End Function

  ''' <summary>
  ''' Reads quotations from a caller-supplied reader; the caller owns the reader and any detail
  ''' loading.
  ''' </summary>
  Friend Shared Function GetQuotations(ByVal dr As SafeDataReader, ByVal userAccountList As HashSet(Of Guid), _
                                       ByVal userContactList As HashSet(Of Guid), _
                                       ByVal fields() As DatabaseFieldInfo, ByVal fillRecords As FillRecordParameters) As Quotations
    Return New Quotations(dr, userAccountList, userContactList, fields, fillRecords)
  End Function

  ''' <summary>
  ''' Linear search by quotation id; returns the first match or Nothing.
  ''' </summary>
  Public Function GetItem(ByVal id As System.Guid) As Quotation
    Dim value As Quotation = Nothing
    For Each quotation As Quotation In Me
      If quotation.QuotationID = id Then
        value = quotation
        Exit For
      End If
    Next
    Return value
  End Function
  Public Sub AddItem(ByVal item As Quotation)
    item.MarkChild()
    ' The list is handed to the grid read-only: the helper lets the item in, as the base AddItem does.
    Using Me.GetAllowAddNewHelper()
      Me.Add(item)
    End Using
  End Sub

#Region "Data Access - Criteria Class"

  <System.Serializable()> _
  Public Class FindQuotationCriteria
    Public ContactID As Guid
    Public Number As Integer

    Public Sub New()

    End Sub

  End Class
  ''' <summary>
  ''' Criteria holding account name, product and sales stage, set in the constructor.
  ''' </summary>
  Private Class FindCriteria
    Public Sub New(ByVal accountName As String, ByVal product As String, ByVal salesStage As String)
      Me.Product = product
      Me.SalesStage = salesStage
      Me.AccountName = accountName
    End Sub
    Public AccountName As String
    Public Product As String
    Public SalesStage As String

  End Class

#End Region

#Region "Data Access - Create"
  ''' <summary>
  ''' Get the quotations of the contact and number given in the criteria
  ''' </summary>
  ''' <remarks>When loading the objects mark instances as old</remarks>
  Private Sub DataPortal_Fetch(ByVal criteria As FindQuotationCriteria)
    'get the saved lists reference 
    Dim userAccounts As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
    ' Sets of the account and contact ids this user may see; they drive the filter in Fetch.
    Dim userContacts As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

    ' The parameters are set to Full, so every fetched record is filled.
    Dim fieldDefinitions As DatabaseFieldInfo() = GetQuotationsExtFieldNames()
    Dim params As FillRecordParameters = FillRecordParameters.Full
    Using reader = New SafeExclusiveDataReader(TQuotations.SelectAllByContactId(criteria.ContactID, criteria.Number, params))
      Fetch(reader, userAccounts, userContacts, fieldDefinitions, params)
    End Using

    FetchDetails()  'fetch all quotation details in a single batch
  End Sub
  Private Sub DataPortal_Fetch(ByVal criteria As Object)
    Dim userAccounts As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
    Dim userContacts As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim fieldDefinitions As DatabaseFieldInfo() = GetQuotationsExtFieldNames()
    Dim params As FillRecordParameters = FillRecordParameters.Full
    Using reader = New SafeExclusiveDataReader(TQuotations.SelectAll(params))
      Fetch(reader, userAccounts, userContacts, fieldDefinitions, params)
    End Using

    FetchDetails()  'fetch all quotation details in a single batch
  End Sub

  ''' <summary>
  ''' Get some Quotation items, depending on the status name parameter
  ''' </summary>
  ''' <remarks>When loading the objects mark instances as old</remarks>
  Private Sub DataPortal_Fetch(ByVal criteria As String)
    Dim userAccounts As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
    Dim userContacts As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
    Dim fieldDefinitions As DatabaseFieldInfo() = GetQuotationsExtFieldNames()
    ' Each known filter name loads quotations of one status, taken from the status cache; any
    ' other name, including an unknown one, loads all quotations.
    Select Case criteria
      Case "Active Quotations"
        Using reader = New SafeExclusiveDataReader(TQuotations.SelectAllByStatus(GlobalCache.Instance.GetStatuses(ObjectTypeID.QuotationStatusActive, False, "Active")))
          Fetch(reader, userAccounts, userContacts, fieldDefinitions, FillRecordParameters.Full)
        End Using
      Case "Accepted Quotations"
        Using reader = New SafeExclusiveDataReader(TQuotations.SelectAllByStatus(GlobalCache.Instance.GetStatuses(ObjectTypeID.QuotationStatusAccepted, False, "Accepted")))
          Fetch(reader, userAccounts, userContacts, fieldDefinitions, FillRecordParameters.Full)
        End Using
      Case "Rejected Quotations"
        Using reader = New SafeExclusiveDataReader(TQuotations.SelectAllByStatus(GlobalCache.Instance.GetStatuses(ObjectTypeID.QuotationStatusRejected, False, "Rejected")))
          Fetch(reader, userAccounts, userContacts, fieldDefinitions, FillRecordParameters.Full)
        End Using
      Case "Lost Quotations"
        Using reader = New SafeExclusiveDataReader(TQuotations.SelectAllByStatus(GlobalCache.Instance.GetStatuses(ObjectTypeID.QuotationStatusLost, False, "Lost")))
          Fetch(reader, userAccounts, userContacts, fieldDefinitions, FillRecordParameters.Full)
        End Using
      Case Else
        Using reader = New SafeExclusiveDataReader(TQuotations.SelectAll(FillRecordParameters.Full))
          Fetch(reader, userAccounts, userContacts, fieldDefinitions, FillRecordParameters.Full)
        End Using
    End Select
    FetchDetails()  'fetch all quotation details in a single batch
  End Sub

  ''' <summary>
  ''' Builds each quotation from the current row and decides whether the current user may see it
  ''' before adding it.
  ''' </summary>
  Private Sub Fetch(ByVal dr As SafeDataReader, _
                    ByVal accIdList As HashSet(Of Guid), ByVal cntIdList As HashSet(Of Guid), _
                    ByVal extFields() As DatabaseFieldInfo, ByVal fillRecords As FillRecordParameters)
    StartFetch()

    Dim user As Guid = ConnectionManager.UserId

    While dr.Read
      Dim item As Quotation = Quotation.GetQuotation(dr, extFields, fillRecords)
      Dim add_quot As Boolean

      ' A missing account list lets everything through, as does a quotation whose account is in
      ' the list.
      If accIdList Is Nothing OrElse accIdList.Contains(item.AccountId) Then
        add_quot = True
      ElseIf item.OwnerId = user Then ' If accIdList IS BEEN USED AS SoR quotation could be created by a user that is not related to the allowed accounts or contacts
        add_quot = True
      ElseIf Not item.ContactId = Guid.Empty Then
        Dim v1 As Integer
        If Not cntIdList Is Nothing AndAlso Not cntIdList.Contains(item.ContactId) Then
          ' Nothing assigned to an Integer is 0, so v1 is 0 when the contact is not allowed and 1
          ' otherwise; for example, a contact present in the set gives 1, and the quotation is
          ' added.
          v1 = Nothing
        Else
          v1 = 1
        End If
        add_quot = v1 <> Nothing
      Else
        add_quot = False
      End If

      If add_quot Then
        Me.Add(item)
        ' TopOneOnly stops at the first quotation that passes the filter, not at the first row
        ' read, so rows that are filtered out do not count.
        If fillRecords.TopOneOnly Then
          Exit While
        End If
      End If
    End While

    EndFetch()
  End Sub
#End Region

#Region "Data Access - Update"


  ''' <summary>
  ''' Deletions run first and DeletedList is cleared, then new items are inserted and dirty items
  ''' updated; unchanged items are not touched.
  ''' </summary>
  Friend Sub Update(ByVal account As Account)
    StartFetch()
    Try
    For Each item As Quotation In DeletedList
      item.DeleteSelf(account)
    Next
    DeletedList.Clear()
    For Each item As Quotation In Me
      If item.IsNew Then
        item.Insert(account)
      ElseIf item.IsDirty Then
        item.Update(account)
      End If
    Next
    Finally
      ' Ending the fetch in a Finally block keeps the list out of fetch mode even when a save
      ' throws.
      EndFetch()
    End Try
  End Sub
  ''' <summary>
  ''' Entry point for the account's child-update contract.
  ''' </summary>
  Private Sub UpdateAccountChild(ByVal account As Account) Implements IUpdateableChild(Of Account).Update
    Update(account)
  End Sub

  ''' <summary>
  ''' Same order as the account overload, with the contact passed to each delete, insert and update.
  ''' </summary>
  Friend Sub Update(ByVal contact As Contact)
    StartFetch()
    Try
    For Each item As Quotation In DeletedList
      item.DeleteSelf(contact)
    Next
    DeletedList.Clear()
    For Each item As Quotation In Me
      If item.IsNew Then
        item.Insert(contact)
      ElseIf item.IsDirty Then
        item.Update(contact)
      End If
    Next
    Finally
      EndFetch()
    End Try
  End Sub
  ''' <summary>
  ''' Entry point for the contact's child-update contract.
  ''' </summary>
  Private Sub UpdateContactChild(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
    Update(contact)
  End Sub

#End Region

#End Region

End Class
