' Loads, searches, saves and sorts collections of contacts, and reads contact data in bulk for
' reports and lookups. Public factory methods build a criteria object and pass it to the CSLA data
' portal, whose DataPortal_Fetch works out which contact ids the current user may see, settles a
' sort order and hands a data reader to the shared Fetch routine. Fetch turns rows into Contact
' objects, can report sorted partial results to an asynchronous host, and adds the contacts only
' after sorting them. Update and DataPortal_Update save child contacts and then refresh the
' per-user account and contact id lists.
Imports System.Data.Linq.SqlClient
Imports WellaBex.Integration.OutlookSync
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.UserFields


<Serializable()> Partial Public Class Contacts
   Inherits CslaBusinessIndexedCollection(Of Contacts, Contact)
   Implements ITrackable

   Shared _loading As Contacts
   ''' <summary>
   ''' Lazily built shared placeholder list holding one child contact named "..loading.."; the same
   ''' instance is returned on every later call.
   ''' </summary>
   Public Shared ReadOnly Property Loading As Contacts
      Get
         If _loading Is Nothing Then _loading = New Contacts(New Contact() {New Contact("..loading..")}, True)
         Return _loading
      End Get
   End Property

   ''' <summary>
   ''' Looks up the contact that an IContactRefObject points to by its ContactId; any exception from
   ''' Find is logged and treated as no match, so callers get Nothing rather than an error.
   ''' </summary>
   Public Overrides Function FindObjectBySubObject(ByVal newObject As Object) As Contact
      If TypeOf newObject Is IContactRefObject Then
         Try
            Return Me.Find(CType(newObject, IContactRefObject).ContactId)
         Catch ex As Exception
            GCF.LogService.Log(ex, "")
         End Try
      End If
      Return Nothing
   End Function

   Public Shared Function GetIdsByExternalIds(ByVal names() As String, ByVal fieldId As Guid, ByVal cb As Action(Of Integer)) As Guid()
      ' Maps external values stored in ContactDetailData for one detail field to contact ids; the
      ' query text and column names are fixed here, and cb is handed through unchanged.
      Return ConnectionManager.GetIdsByExternalIds("Select Data,ContactID From ContactDetailData", "ContactDetailFieldId", "Data", names, fieldId, cb)
   End Function

   ''' <summary>
   ''' Builds the full contact report table: the transformed names of the multi-type "types" and
   ''' "products" columns for both accounts and contacts, plus each helper's custom field list, all
   ''' go to TContacts.SelectAllContacts with the report parameters.
   ''' </summary>
   Public Shared Function GetAllContacts(ByVal queryParameters As Reporting.IReportingParameters) As System.Data.DataTable

      'Accounts
      Dim typeNamesValue As String = _
               SnapshotHelperBase(Of AccountsSnapshotHelper).TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
      Dim productNamesValue As String = _
               SnapshotHelperBase(Of AccountsSnapshotHelper).TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

      'Contacts
      Dim typeNamesContactValue As String = _
                     SnapshotHelperBase(Of ContactsSnapshotHelper).TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
      Dim productNamesContactValue As String = _
                     SnapshotHelperBase(Of ContactsSnapshotHelper).TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

      Return TContacts.SelectAllContacts( _
         ContactsSnapshotHelper.GetCustomFields(False), _
         AccountsSnapshotHelper.GetCustomFields(False), _
         typeNamesValue, _
         productNamesValue, _
         typeNamesContactValue, _
         productNamesContactValue, _
         queryParameters)

   End Function

   Protected Overrides Function GetItemText(ByVal item As Contact) As String
      Return MyBase.GetItemText(item)
   End Function

   ''' <summary>
   ''' New rows added through data binding are marked as children before they join the list, the
   ''' same as in AddItem.
   ''' </summary>
   Protected Overrides Function AddNewCore() As Object
      Dim result As Contact = Contact.NewContact
      result.MarkChild()
      Me.Add(result)
      Return result
   End Function

   ''' <summary>
   ''' Use cbName to convert contact names to expected object type
   ''' </summary>
   Public Shared Function GetContactNamesWithAccountID(Of T)(ByVal accountIDs() As Guid, _
                                                             ByVal cb As Action(Of Integer), _
                                                             ByVal collectNames As CommonData.ContactNameFlag, _
                                                             ByVal cbName As Converter(Of ContactName, T)) As T()()

      ' A collectNames value of -1 selects every name part; otherwise each part is read only when
      ' its flag bit is set. Suffix names also need DatabaseHelper.SUPPORTS_FORMID, except when -1
      ' is passed.
      Dim bFirstName As Boolean = ((collectNames = -1) OrElse (collectNames And ContactNameFlag.FirstName) = ContactNameFlag.FirstName)
      Dim bLastName As Boolean = ((collectNames = -1) OrElse (collectNames And ContactNameFlag.LastName) = ContactNameFlag.LastName)
      Dim bMiddleName As Boolean = ((collectNames = -1) OrElse (collectNames And ContactNameFlag.MiddleName) = ContactNameFlag.MiddleName)
      Dim bPrefixName As Boolean = ((collectNames = -1) OrElse (collectNames And ContactNameFlag.PrefixName) = ContactNameFlag.PrefixName)
      Dim bSuffixName As Boolean = ((collectNames = -1) OrElse ((collectNames And ContactNameFlag.SuffixName) = ContactNameFlag.SuffixName AndAlso DatabaseHelper.SUPPORTS_FORMID))

      ' One slot per input account id, in input order; accounts with no contacts keep Nothing in
      ' their slot rather than an empty array.
      Dim result(accountIDs.Length - 1)() As T

      ' Ids are queried in blocks of up to 1000 parameters. For 2500 ids the blocks start at 0,
      ' 1000 and 2000 with sizes 1000, 1000 and 500. When the length is an exact multiple of 1000,
      ' or zero, the last pass has size 0, builds no parameters and is skipped by the sb.Length
      ' check.
      For blockOfAccounts As Integer = 0 To accountIDs.Length Step 1000

         Using command = DatabaseHelper.Instance.CreateCommand(False)
            Dim sb As New Text.StringBuilder
            Dim blockSize As Integer = Math.Min(1000, accountIDs.Length - blockOfAccounts)
            For i As Integer = 0 To blockSize - 1
               ' Names restart at @p0 for each block, which works because every block gets its own
               ' command.
               Dim prmName As String = "@p" & i.ToString
               command.AddParameter(prmName, accountIDs(i + blockOfAccounts))
               If sb.Length > 0 Then sb.Append(","c)
               sb.Append(prmName)
            Next
            If sb.Length > 0 Then

               ' The progress callback gets the number of ids covered so far; for 2500 ids it
               ' receives 1000, 2000 and then 2500.
               If Not cb Is Nothing Then cb(blockOfAccounts + blockSize)

               ' Collects the converted names per account for this block only, so that rows can be
               ' placed into result by index afterwards.
               Dim dictGuid2ConList As New Dictionary(Of Guid, List(Of T))

               Dim SuffixName As String = ""
               If bSuffixName Then SuffixName = ",SuffixName"
               ' The suffix column is appended to the select list only when it is wanted, so
               ' column 5 exists exactly when bSuffixName is true.
               Using dr As New SafeExclusiveDataReader(command.ExecuteReader("select AccountID,FirstName,LastName,MiddleName,PrefixName" & SuffixName & _
                                                                      " From Contacts Where AccountID In (" & sb.ToString & ")"))
                  Do While dr.Read
                     Dim accID As Guid = dr.GetGuid(0)
                     Dim conList As List(Of T)
                     If dictGuid2ConList.ContainsKey(accID) Then
                        conList = dictGuid2ConList.Item(accID)
                     Else
                        conList = New List(Of T)
                        dictGuid2ConList.Add(accID, conList)
                     End If
                     ' Name parts that were not requested keep their default values in the
                     ' ContactName passed to cbName.
                     Dim conName As ContactName = Nothing
                     If bFirstName Then conName.FirstName = dr.GetString(1)
                     If bLastName Then conName.LastName = dr.GetString(2)
                     If bMiddleName Then conName.MiddleName = dr.GetString(3)
                     If bPrefixName Then conName.PrefixName = dr.GetString(4)
                     If bSuffixName Then conName.SuffixName = dr.GetString(5)
                     conList.Add(cbName(conName))
                  Loop
               End Using

               For Each kvp As KeyValuePair(Of Guid, List(Of T)) In dictGuid2ConList
                  ' The search is limited to the current block's range of accountIDs. If an id
                  ' appears twice within one block, only its first position receives the names.
                  Dim idxOfAccount As Integer = Array.IndexOf(accountIDs, kvp.Key, blockOfAccounts, blockSize)
                  If idxOfAccount >= 0 Then
                     result(idxOfAccount) = kvp.Value.ToArray
                  End If
               Next
            End If
         End Using

      Next

      Return result


   End Function

#If Not SILVERLIGHT Then

   Public Shared Function GetContactExtFieldNames() As DAL.DatabaseFieldInfo()
      Return ContactsSnapshotHelper.GetCustomFields(True)
   End Function


   ''' <summary>
   ''' PrepareFields has to run before ValidateSnapshotFields; the helper is disposed whichever way
   ''' the check ends.
   ''' </summary>
   Public Shared Function ValidateCachedSnapshot() As Boolean
      Using snapshotHelper As New ContactsSnapshotHelper
         snapshotHelper.PrepareFields()
         Return snapshotHelper.ValidateSnapshotFields
      End Using
   End Function

   Public Shared Sub CreateCachedSnapshot()
      Using snapshotHelper As New ContactsSnapshotHelper
         snapshotHelper.DoWork()
      End Using
   End Sub


   Private Sub New()
   End Sub

   ''' <summary>
   ''' Builds a child list straight from an open reader, with no sort order or account filter, and
   ''' records ownership by calling MarkAsChild first.
   ''' </summary>
   Private Sub New(ByVal dr As Csla.Data.SafeDataReader, ByVal totalCount As Integer, ByVal host As IAsyncOpHost, ByVal userContactList As HashSet(Of Guid), ByVal extFieldNames As DAL.DatabaseFieldInfo(), ByVal allowAdd As Predicate(Of Contact), ByVal getRecords As FillRecordParameters)
      Me.MarkAsChild()
      Fetch(dr, Nothing, totalCount, host, userContactList, Nothing, extFieldNames, allowAdd, getRecords)
   End Sub

   Friend Shared Function NewContacts() As Contacts
      Return New Contacts()
   End Function

   ''' <summary>
   ''' Loads the tracking object of each contained contact; the collection itself has none to
   ''' return, so it returns Nothing.
   ''' </summary>
   Public Function LoadTrackingObject() As LocalDb.TrackObject Implements ITrackable.LoadTrackingObject
      For Each item As Contact In Me
         item.LoadTrackingObject()
      Next
      Return Nothing
   End Function

#End If

   Private Shared Function GetSortOrder(ByVal cond As ExtendedConditions) As ContactSortOrder

      ' Returns Nothing when there is nothing to sort by, so callers can tell "no request" apart
      ' from an empty order.
      If cond Is Nothing OrElse cond.SortedColumns Is Nothing OrElse Not cond.SortedColumns.Any Then Return Nothing
      Dim result As New ContactSortOrder
      ' Columns are added in the order the grid lists them. Keys not listed below, such as custom
      ' fields, are ignored without error, and "ContactName" and "Contact" both sort by the
      ' formatted name.
      For Each col As SortedColumn In cond.SortedColumns
         Dim sortMode As FieldSortMode
         If col.SortedAscending Then sortMode = FieldSortMode.Ascending Else sortMode = FieldSortMode.Descending
         Select Case col.ColumnKey
            Case "Account" : result.Add(ContactField.AccountName, sortMode)
            Case "ContactName", "Contact" : result.Add(ContactField.FormatedInternal, sortMode)
            Case "Address1" : result.Add(ContactField.Address1, sortMode)
            Case "Address2" : result.Add(ContactField.Address2, sortMode)
            Case "City" : result.Add(ContactField.City, sortMode)
            Case "Email" : result.Add(ContactField.Email, sortMode)
            Case "Fax" : result.Add(ContactField.Fax, sortMode)
            Case "Mobile" : result.Add(ContactField.Mobile, sortMode)
            Case "Phone" : result.Add(ContactField.Phone, sortMode)
            Case "PhoneExt" : result.Add(ContactField.PhoneExt, sortMode)
            Case "Salutation" : result.Add(ContactField.Salutation, sortMode)
            Case "State" : result.Add(ContactField.State, sortMode)
            Case "Title" : result.Add(ContactField.Title, sortMode)
         End Select

      Next
      Return result
   End Function

   Public Shared Function GetContacts(ByVal host As IAsyncOpHost, ByVal cond As ExtendedConditions, ByVal getRecords As FillRecordParameters) As Contacts
      Dim crit As New FindCriteriaArray
      If Not host Is Nothing Then
         ' Sort order is taken only when an async host exists, because DataPortal_Fetch ignores
         ' crit.SortOrder whenever AsyncOpHost is Nothing.
         crit.SortOrder = GetSortOrder(cond)
      End If
      crit.AsyncOpHost = host
      crit.GetRecords = getRecords
      Return Csla.DataPortal.Fetch(Of Contacts)(crit)
   End Function

   Public Shared Function GetContacts(ByVal idList As ContactsListCrit, ByVal host As IAsyncOpHost, ByVal cond As ExtendedConditions) As Contacts
      Dim crit As New FindCriteriaArray
      crit.ListCrit = idList
      ' The sort order is stored even without a host, but DataPortal_Fetch only applies it when
      ' host is not Nothing.
      crit.SortOrder = GetSortOrder(cond)
      crit.AsyncOpHost = host
      Return Csla.DataPortal.Fetch(Of Contacts)(crit)
   End Function

   ''' <summary>
   ''' Used for child lists read from a reader the caller already opened; a total count of 0 makes
   ''' any progress percentage come out as -1.
   ''' </summary>
   Friend Shared Function GetContacts(ByVal dr As Csla.Data.SafeDataReader, ByVal userContactList As HashSet(Of Guid), ByVal extFieldNames As DAL.DatabaseFieldInfo(), ByVal getRecords As FillRecordParameters) As Contacts
      Return New Contacts(dr, 0, Nothing, userContactList, extFieldNames, Nothing, getRecords)
   End Function

   Public Shared Function FindContacts(ByVal search As FindContactsCriteria, ByVal host As IAsyncOpHost) As Contacts

      ' An owner of NO_USER_CHANGE means "any owner", so it is cleared to Guid.Empty. The changed
      ' value is written back to search.Contact before co reads it at the next step.
      If search.Contact.CoreInfo.OwnerID = UserInfo.NO_USER_CHANGE.Id Then
         Dim searchInfo As ContactFullInfo = search.Contact
         searchInfo.CoreInfo.OwnerID = Guid.Empty
         search.Contact = searchInfo
      End If

      Dim co As ContactFullInfo = search.Contact
      Dim typeList As Guid() = search.Types
      Dim prodList As Guid() = search.Products
      Dim searchText As String = search.Search
      Dim cond As ExtendedConditions = search.Cond

      Dim ct As TContacts
      ' An empty search contact adds no field conditions, so ct stays Nothing.
      If Not co.IsEmpty Then
         ct = New TContacts
         co.FillParameters(ct)
      Else
         ct = Nothing
      End If


      Dim typesArray As Guid()
      Dim productsArray As Guid()

      If typeList Is Nothing Then
         typesArray = Nothing
      Else
         typesArray = typeList.ToArray
      End If
      If prodList Is Nothing Then
         productsArray = Nothing
      Else
         productsArray = prodList.ToArray
      End If


      Dim crit As New AdvancedFindCriteria(ct, typesArray, productsArray, searchText)

      crit.RequireEmail = search.RequireEmail

      ' Each filled custom detail value becomes an extra condition on the criteria.
      If Not co.IsEmpty AndAlso Not co.DetailDatas Is Nothing Then
         Dim fldList As ContactDetailFieldList = GlobalCache.Instance.GetContactDetailFieldList
         For Each detailData As ContactDetailData In co.DetailDatas
            crit.AddDetailData(Of ContactDetailData)(detailData)
         Next
      End If

      ' Each coordinate condition (type plus a LIKE pattern) gives a set of matching contact ids,
      ' and the sets are intersected. For example, {1,2,3} and {2,3,4} leave {2,3}. Once the
      ' running set is empty, the remaining coordinates are not queried.
      If Not co.Coords Is Nothing AndAlso co.Coords.Any Then
         Dim strSql As New Text.StringBuilder
         Dim idList As HashSet(Of Guid) = Nothing
         For Each coord As ContactCoordInfo In co.Coords
            Using command = DatabaseHelper.Instance.CreateCommand(False)
               command.AddParameter("@o", ObjectTypeID.ContactID.ToID)
               command.AddParameter("@t", coord.CoordTypeID)
               Dim where As String = "ObjectTypeID=@o and CoordTypeID=@t"
               command.AddLikeParameter("Coord", coord.Coord, where)
               Dim coordIds As New HashSet(Of Guid)

               Using dr = command.ExecuteReader("Select ObjectID From Coords Where " & where)
                  Do While dr.Reader.Read
                     coordIds.Add(dr.Reader.GetGuid(0))
                  Loop
               End Using

               If idList Is Nothing Then
                  'We have our very first range
                  idList = coordIds
               Else
                  'Now we need to intersect again.
                  idList.RemoveWhere(Function(x) Not coordIds.Contains(x))
                  If idList.Any = False Then Exit For
               End If

            End Using
         Next
         ' idList is set on the first pass because Coords has at least one entry, so ToArray
         ' always has a set to work on here.
         crit.RestrictIDs = idList.ToArray
      End If

      ' An explicit id list narrows the result further: it is used alone when no coordinate filter
      ' ran, and otherwise intersected with the coordinate matches.
      If Not search.IdList Is Nothing Then
         If crit.RestrictIDs Is Nothing Then
            crit.RestrictIDs = search.IdList.ToArray
         Else
            crit.RestrictIDs = crit.RestrictIDs.Intersect(search.IdList).ToArray
         End If
      End If
         
      crit.SortOrder = GetSortOrder(cond)
      crit.AsyncOpHost = host
      crit.SyncWithOutlook = co.SyncWithOutlook

      ' With no free search text, the account name from the search contact is used as the text to
      ' search in.
      If String.IsNullOrEmpty(crit.SearchIn) Then
         crit.SearchIn = co.AccName
      End If

      Return Csla.DataPortal.Fetch(Of Contacts)(crit)
   End Function

   ''' <summary>
   ''' Linear scan that returns the first contact with a matching id, or Nothing.
   ''' </summary>
   Public Function GetItem(ByVal id As Guid) As Contact
      Dim result As Contact = Nothing
      For Each ctct As Contact In Me
         If ctct.ContactId = id Then
            result = ctct
            Exit For
         End If
      Next
      Return result
   End Function

   Public Sub AddItem(ByVal item As Contact)
      item.MarkChild()
      Me.Add(item)
   End Sub

#If Not SILVERLIGHT Then
   Private Sub DataPortal_Fetch(ByVal crit As FindCriteriaArray)
      Dim totalRecords As Integer
      'HashSet of owned contacts
      Dim cntIDLst = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

      If crit Is Nothing Then crit = New FindCriteriaArray
      Dim getIdHashSet As HashSet(Of Guid) = Nothing

      Dim lc As ContactsListCrit = CType(crit.ListCrit, ContactsListCrit)
      ' Requested ids are reduced to those the user may see. If there is no visibility list, every
      ' requested id is kept. If there is no id list at all, the visibility list itself becomes
      ' the filter.
      If Not lc Is Nothing AndAlso Not lc.IdList Is Nothing Then
         getIdHashSet = New HashSet(Of Guid)(lc.IdList)
         If Not cntIDLst Is Nothing Then
            Dim removeList As New List(Of Guid)
            For Each id In lc.IdList
               If Not cntIDLst.Contains(id) Then removeList.Add(id)
            Next
            For Each id In removeList
               getIdHashSet.Remove(id)
            Next
         End If
      ElseIf Not cntIDLst Is Nothing Then
         getIdHashSet = cntIDLst
      End If

      Dim sortOrder As DataLayer.ContactSortOrder
      ' Sorting is taken from the criteria only for asynchronous loads. Every other load falls
      ' back to the default order of account name ascending, which also applies when the requested
      ' order is empty.
      If crit.AsyncOpHost Is Nothing Then
         sortOrder = Nothing
      Else
         sortOrder = CType(crit.SortOrder, DataLayer.ContactSortOrder)
      End If
      If sortOrder Is Nothing Then sortOrder = New DataLayer.ContactSortOrder
      If sortOrder.IsEmpty Then
         sortOrder.Add(DataLayer.ContactField.AccountName, DataLayer.FieldSortMode.Ascending)
      End If

      Dim extFieldNames = GetContactExtFieldNames()

      ' The reader is exclusive and disposed when Fetch returns; totalRecords is filled by
      ' SelectAll and used for progress percentages.
      Using dr As New SafeExclusiveDataReader(TContacts.SelectAll(getIdHashSet, Nothing, False, totalRecords, crit.GetRecords))
         Fetch(dr, sortOrder, totalRecords, crit.AsyncOpHost, getIdHashSet, Nothing, extFieldNames, Nothing, crit.GetRecords)
      End Using

      If crit.GetRecords.FillRecord Then
         FetchDetails()
      End If

   End Sub
#End If

   ''' <summary>
   ''' Wraps an existing set of contacts; Import receives False as its second argument.
   ''' </summary>
   Public Sub New(ByVal records As IEnumerable(Of Contact), ByVal isChild As Boolean)
      If isChild Then Me.MarkAsChild()
      Import(records, False)
   End Sub


   Private Overloads Sub Fetch(ByVal dr As Csla.Data.SafeDataReader, ByVal sortOrder As DataLayer.ContactSortOrder, ByVal totalRecords As Integer, ByVal asyncHost As IAsyncOpHost, ByVal cntIdList As HashSet(Of Guid), ByVal accountID As Guid?, ByVal extFieldNames As DAL.DatabaseFieldInfo(), ByVal allowAdd As Predicate(Of Contact), ByVal getRecords As FillRecordParameters)
      ' StartFetch is called before any rows are read and EndFetch at the end of a completed read.
      StartFetch()

      Dim i As Integer = 0
      Dim nonSortedList As List(Of Contact)
      ' The first cancellation check comes 300 ms after the read starts, and later checks come
      ' every 100 ms, so IsNeedToCancelBatch is not queried on every row.
      Dim nextLoadTime As Date = Now.AddMilliseconds(300)

      ' Contacts are buffered when a host or a sort order is present, so the list is filled in
      ' sorted order and partial reports can be built from the buffer.
      If Not asyncHost Is Nothing OrElse Not sortOrder Is Nothing Then
         nonSortedList = New List(Of Contact)
      Else
         nonSortedList = Nothing
      End If
      Dim lastReport As Nullable(Of Date) = Nothing
      Dim bReportedAnyResults As Boolean = False
      Do While dr.Read
         If Not asyncHost Is Nothing AndAlso Now > nextLoadTime Then
            If asyncHost.IsNeedToCancelBatch Then
               ' On cancellation the method returns at once; contacts still in the buffer are
               ' never added to the list.
               Return
            Else
               nextLoadTime = Now.AddMilliseconds(100)
            End If
         End If
         Dim conID As Nullable(Of Guid)
         Dim bIsMine As Boolean

         ' With no id list, every row is accepted and conID stays Nothing for Contact.GetContact.
         ' Otherwise only rows whose ContactID is in the set are read.
         If cntIdList Is Nothing Then
            'In the case of an outlook sync or account lookup
            'All users only see all contacts
            bIsMine = True
            conID = Nothing
         Else
            'In the case of a user, the user may see only their own contacts or their own contacts plus the shared contacts of others.
            conID = dr.GetGuid("ContactID")
            bIsMine = cntIdList.Contains(conID)
         End If

         If bIsMine Then
            ' When an account id is given, rows for other accounts are skipped. The shown callers
            ' always pass Nothing here.
            If Not accountID Is Nothing Then
               Dim skipContact As Boolean = (dr.GetGuid("AccountID") <> accountID)
               If skipContact Then bIsMine = False

            End If
            If bIsMine Then

               Dim cnt As Contact
               Try
                  cnt = Contact.GetContact(dr, conID, extFieldNames, getRecords)
                  Dim bSkip As Boolean
                  If allowAdd Is Nothing Then
                     bSkip = False
                  Else
                     bSkip = Not (allowAdd(cnt))
                  End If

                  If Not bSkip Then
                     If Not nonSortedList Is Nothing Then
                        nonSortedList.Add(cnt)
                     Else
                        Me.Add(cnt)
                     End If
                     ' TopOneOnly stops the read after the first accepted contact.
                     If getRecords.TopOneOnly Then Exit Do
                  End If
               Catch ex As Exception
                  ' i counts the visible rows read so far, so the message gives the zero-based
                  ' position of the failing contact among them.
                  Throw New InvalidOperationException(String.Format("Unable to read contact at position {0}", i), ex)
               End Try
               i += 1
            End If

            ' Partial results are sent at most once per ReportThreshold value, and only after more
            ' than 100 contacts are buffered. With 250 buffered out of 1000 total, pct = 250 * 100
            ' / 1000 = 25; an unknown total gives -1. The sorted snapshot is a copy, so later rows
            ' do not change what the host received.
            If Not asyncHost Is Nothing AndAlso Now > asyncHost.ReportThreshold Then
               If Not lastReport.HasValue OrElse lastReport.Value < asyncHost.ReportThreshold Then
                  If nonSortedList.Count > 100 Then
                     lastReport = asyncHost.ReportThreshold
                     Dim pct As Integer
                     If totalRecords > 0 Then
                        pct = CInt((nonSortedList.Count * 100) / totalRecords)
                     Else
                        pct = -1
                     End If
                     Dim lst As Contact() = nonSortedList.ToArray
                     If Not sortOrder Is Nothing Then Array.Sort(lst, sortOrder.CreateComparer(GetType(Contact)))
                     asyncHost.ReportPartialResults(pct, lst)
                     bReportedAnyResults = True
                  End If
               End If
            End If
         End If
      Loop

      ' Contacts are added only once all rows have been read, sorted when an order exists, so
      ' list-change notifications see them in their final order.
      If Not nonSortedList Is Nothing Then

          Dim ary As IEnumerable(Of Contact)
         If Not sortOrder Is Nothing Then
            Dim lst = nonSortedList.ToArray
            Array.Sort(lst, sortOrder.CreateComparer(GetType(Contact)))
            ary = lst
         Else
            ary = nonSortedList
         End If
         For Each ctct In ary
            Me.Add(ctct)
         Next

      End If

      EndFetch()
   End Sub

   ''' <summary>
   ''' Deletions run before inserts and updates, and DeletedList is cleared only after every delete
   ''' has succeeded. New contacts are inserted, dirty ones updated, and clean ones left alone. The
   ''' Finally makes sure EndFetch matches StartFetch even when a save throws.
   ''' </summary>
   Friend Overloads Sub Update(ByVal account As Account)
      StartFetch()
      Try
      For Each del As Contact In DeletedList
         del.DeleteSelf(account)
      Next
      DeletedList.Clear()

      For Each itm As Contact In Me
         If itm.IsNew Then
            itm.Insert(account)
         ElseIf itm.IsDirty Then
            itm.Update(account)
         End If
      Next
      Finally
         EndFetch()
      End Try
   End Sub

#If Not SILVERLIGHT Then
   ''' <summary>
   ''' After the base save, the per-user account and contact id lists are rebuilt so that later
   ''' fetches see the current ownership.
   ''' </summary>
   Protected Overrides  Sub DataPortal_Update()
      MyBase.DataPortal_Update()
      ConnectionManager.UpdateUserAccountIdContactIdLists()
   End Sub
#End If

   Private Sub FetchDetails()
   End Sub


   ''' <summary>
   ''' A contact stays only if every non-empty search detail matches its own value for the same
   ''' field. Text must match as a case-insensitive prefix; dropdown, number, date, percent and
   ''' currency values must be equal; multi-select needs at least one shared line. A contact that
   ''' lacks the field, or whose field has another type, is removed.
   ''' </summary>
   Private Sub SearchDetailData(ByVal searchContact As Contact)
      'This method has to scan all detail data entries for each contact,
      'this is a potentially very expensive process if there are many
      'contacts.

      Dim removeList As New List(Of Contact)

      For Each ctct As Contact In Me
         If removeList.Contains(ctct) Then Continue For


         For Each schDetail As ContactDetailData In searchContact.DetailDatas
            If String.IsNullOrEmpty(schDetail.LegacyData) Then Continue For

            ' Both sides are converted to their view values with the search field's type and
            ' format, so stored representations compare as displayed.
            Dim schViewValue As String = UserFieldsHelper.GetViewValue(schDetail.FieldType, schDetail.FieldFormat, schDetail.LegacyData, schDetail.FieldId)
            Dim ctctDetail As ContactDetailData = ctct.DetailDatas.GetItem(schDetail.FieldId)

            If Not ctctDetail Is Nothing Then
               Dim ctctViewValue As String = UserFieldsHelper.GetViewValue(schDetail.FieldType, schDetail.FieldFormat, ctctDetail.LegacyData, schDetail.FieldId)
               Select Case schDetail.FieldType
                  Case "Text"
                     If ctctViewValue.StartsWith(schViewValue, StringComparison.InvariantCultureIgnoreCase) Then Continue For
                  Case "DropDown", "Number", _
                          "DateTime", "Percent", _
                          "Currency"
                     If ctctViewValue.Equals(schViewValue, StringComparison.InvariantCultureIgnoreCase) Then Continue For
                  Case "DropDownMultiSelect"
                     Dim bFound As Boolean = False
                     For Each schViewEntry In schDetail.LegacyData.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                        For Each ctctViewEntry In ctctDetail.LegacyData.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                           If ctctViewEntry.Equals(schViewEntry, StringComparison.InvariantCultureIgnoreCase) Then
                              bFound = True
                              Exit For
                           End If
                           If bFound Then Exit For
                        Next
                     Next
                     If bFound Then Continue For
               End Select
            End If

            removeList.Add(ctct)

         Next
      Next

      ' Removal is deferred until the scan is finished, so the enumeration over Me is not changed
      ' while it runs.
      For Each ctct In removeList
         Me.Remove(ctct)
      Next

   End Sub

   <Serializable()> _
   Partial Public Class ContactsListCrit
      Inherits ListCritBase

      Public Sub New()
      End Sub
   End Class

   ''' <summary>
   ''' Carries the search contact, type and product id filters and the search text, together with
   ''' the extra options set by FindContacts.
   ''' </summary>
   <Serializable()> _
   Private Class AdvancedFindCriteria
      Inherits AdvancedFindCriteriaBase

#If Not SILVERLIGHT Then
      ''' <summary>
      ''' When an Outlook sync filter is set, the contact's tracking object is loaded so that its
      ''' local sync flag can be compared with the filter; without a filter every contact passes.
      ''' </summary>
      Public Function AllowAdd(ByVal contact As Contact) As Boolean
         If SyncWithOutlook.HasValue Then
            contact.LoadTrackingObject()
            Return contact.SyncToOutlookLocal = SyncWithOutlook.Value
         Else
            Return True
         End If
      End Function
#End If

      Public Sub New(ByVal searchContact As TContacts, ByVal types As Guid(), ByVal products As Guid(), ByVal searchIn As String)
         Me.SearchContact = searchContact
         Me.Types = types
         Me.Products = products
         Me.SearchIn = searchIn
      End Sub
   End Class

   Public Class ContactComparer
      Implements System.Collections.IComparer

      ''' <summary>
      ''' Orders by account name with String.Compare under the current culture, and breaks ties with
      ''' ContactName.Compare. Both arguments are cast to Contact, so any other object type makes
      ''' the cast throw.
      ''' </summary>
      Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
         Dim contact1 As Contact = CType(x, Contact)
         Dim contact2 As Contact = CType(y, Contact)

         Dim cmp As Integer = String.Compare(contact1.AccName, contact2.AccName)

         If cmp <> 0 Then Return cmp
         Return ContactName.Compare(contact1.ContactName, contact2.ContactName)

      End Function
   End Class
End Class
