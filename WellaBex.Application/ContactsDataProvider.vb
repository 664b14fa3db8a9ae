' Adapts a Contacts list to the generic DataProvider. FillCore chooses the backing list: an empty
' list in LINQ mode, otherwise a passed-in lookup object or a criteria search. The Add, Delete,
' Update and IsDirty members and the base class's DataObjectCollection all act on that one
' mContacts field. RequestRefreshOfContentView maps change notices for contacts, tasks and
' contact-linked objects onto the contacts they affect. It uses FindContact, which searches the
' loaded list first and then the LINQ query.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class ContactsDataProvider
  : Inherits DataProvider(Of Contact)

  ''' <summary>
  ''' isLinq: the provider feeds a LINQ query (DevX view) rather than a loaded list.
  ''' </summary>
  Public Sub New(ByVal isLinq As Boolean)
    MyBase.New(New DataProviderArgs With {.IsLinq = isLinq})
  End Sub

#Region "Support extensions"
  ''' <summary>
  ''' Stays Nothing until FillCore runs, and most members treat Nothing as having no list loaded.
  ''' </summary>
  Friend WithEvents mContacts As Contacts

  Protected Overrides ReadOnly Property DataObjectCollection() As ComponentModel.BindingList(Of Contact)
    Get
      Return mContacts
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Requires source to be a ClarityGridDataContext; any other type fails the cast with an
  ''' InvalidCastException.
  ''' </summary>
  Public Overrides Function CreateDataQuery(source As IDisposable) As IQueryable
    Return DirectCast(source, Linq.ClarityGridDataContext).WrapContacts
  End Function

#Region "Background searching"
  ''' <summary>
  ''' Returns Nothing if neither the loaded list nor the query yields a contact.
  ''' </summary>
  Private Function FindContact(id As Guid) As Contact
    Dim contact As Contact = Nothing

    If mContacts IsNot Nothing Then
      contact = mContacts.Find(id)
    End If

    ' Runs the query lookup up to four times: an InvalidOperationException is logged and the next
    ' pass is tried, while any pass that finishes without one exits the loop. A contact already
    ' found in the list skips the query on every pass.
    For i = 0 To 3
      Try
        If contact Is Nothing Then
          Dim query = DataQuery

          If query IsNot Nothing Then
            Dim match = query.Cast(Of Linq.ContactsView)().FirstOrDefault(Function(x) x.ContactId = id)
            ' Rows whose business object is not already loaded are ignored rather than loaded
            ' here.
            If match IsNot Nothing AndAlso match.HasLoadedBusinessObject Then
              contact = DirectCast(match.GetBusinessObject(), Contact)
            End If
          End If
        End If
      Catch ex As InvalidOperationException
        GCF.LogService.Log(ex, "")
        Continue For
      End Try

      Exit For
    Next

    Return contact
  End Function
#End Region

  ''' <summary>
  ''' Returns the distinct contacts whose view should refresh, or Nothing when there are none; the
  ''' HashSet drops a contact that is reported twice.
  ''' </summary>
  Public Overrides Function RequestRefreshOfContentView(ids As System.Guid(), objectType As WellaBex.BusinessLayer.BusinessObjectType, updateMode As WellaBex.BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
    Dim refreshedContacts As New HashSet(Of Object)
    Dim contactId As Guid

    Select Case objectType
      Case BusinessObjectType.Task
        If TypeOf obj Is Task Then
          Dim t = DirectCast(obj, Task)
          Dim cId = DirectCast(obj, Task).ContactId
          Dim contact = FindContact(cId)

          ' Task changes matter only when the contact's tasks were already loaded. An added task
          ' always flags the contact, while an update or delete flags it only when the task list
          ' reports a match.
          If contact IsNot Nothing AndAlso contact.TaskLoader.Initialized Then
            Select Case updateMode
              Case ObjectUpdateMode.Update
                If contact.Tasks.RequestUpdateContentViewOnUpdate(t.TaskId, t) IsNot Nothing Then
                  refreshedContacts.Add(contact)
                End If
              Case ObjectUpdateMode.Delete
                If contact.Tasks.RequestUpdateContentViewOnDelete(t.TaskId) IsNot Nothing Then
                  refreshedContacts.Add(contact)
                End If
              Case ObjectUpdateMode.Add
                refreshedContacts.Add(contact)
            End Select
          End If
        End If

      Case BusinessObjectType.Contact
        ' Contact notices act only on a loaded list, once per id; Add mode is not handled here and
        ' flags nothing.
        If mContacts Is Nothing = False Then
          For Each contactId In ids
            Select Case updateMode
              Case ObjectUpdateMode.Delete
                Dim deletedContact = mContacts.RequestUpdateContentViewOnDelete(contactId)

                If deletedContact IsNot Nothing Then
                  refreshedContacts.Add(deletedContact)
                End If

              Case ObjectUpdateMode.Update
                Dim contact = mContacts.RequestUpdateContentViewOnUpdate(contactId, obj)

                If contact IsNot Nothing Then
                  refreshedContacts.Add(contact)
                End If
            End Select
          Next
        End If

      Case Else
        If TypeOf obj Is IContactRefObject Then
          Dim cId = DirectCast(obj, IContactRefObject).ContactId
          Dim contact = FindContact(cId)

          If contact IsNot Nothing Then
            ' List-changed events are switched off around Refresh so the refresh raises no list
            ' notification, and they are turned back on only if they were on before.
            Dim isRLE = If(mContacts IsNot Nothing, mContacts.RaiseListChangedEvents, False)

            If isRLE Then mContacts.RaiseListChangedEvents = False
            ' Add and Delete always flag the contact; Update flags it only when Refresh reports a
            ' change.
            If contact.Refresh(obj) OrElse updateMode <> ObjectUpdateMode.Update Then _
              refreshedContacts.Add(contact)
            If isRLE Then mContacts.RaiseListChangedEvents = True
          End If
        End If
    End Select

    ' Runs for every object type, after the case handling above.
    If mContacts IsNot Nothing Then
      mContacts.ReplaceItem(obj)
    End If

    If refreshedContacts.Any Then
      Return refreshedContacts.ToArray
    End If

    Return Nothing
  End Function

  Protected Overrides Function FillCore(asyncHost As IAsyncOpHost,
                                        extendedConditions As ExtendedConditions) As Boolean
    ' LINQ mode keeps any existing list and otherwise starts an empty one, because its rows come
    ' from the query.
    If IsLinq Then
      If mContacts Is Nothing Then mContacts = New Contacts(New Contact() {}, False)
    Else
      ' Non-LINQ fills start from scratch: a Contacts lookup object is used as is, any other
      ' Contact sequence is wrapped, and only otherwise is a search run.
      mContacts = Nothing

      If LookupObject IsNot Nothing Then
        If TypeOf LookupObject Is Contacts Then
          mContacts = DirectCast(LookupObject, Contacts)
        ElseIf TypeOf LookupObject Is IEnumerable(Of Contact) Then
          mContacts = New Contacts(DirectCast(LookupObject, IEnumerable(Of Contact)), False)
        End If
      End If

      If mContacts Is Nothing Then
        Dim crit = TryCast(ListCrit, FindContactsCriteria)
        If crit IsNot Nothing Then
          ' The supplied extended conditions overwrite the criteria's own conditions.
          If extendedConditions IsNot Nothing Then crit.Cond = extendedConditions
          mContacts = Contacts.FindContacts(crit, Nothing)
        End If
        ' Falls back to GetContacts when ListCrit is not a FindContactsCriteria or when
        ' FindContacts returned Nothing.
        If mContacts Is Nothing Then mContacts = Contacts.GetContacts(ListCrit, asyncHost, extendedConditions)
      End If

      If mContacts IsNot Nothing Then
        ' Each loaded contact is given this provider's Seed.
        For Each contact In mContacts
          contact.Seed = Seed
        Next
      End If
    End If

    Return True
  End Function

  Public Shadows ReadOnly Property ListCrit As Contacts.ContactsListCrit
    Get
      Return DirectCast(MyBase.ListCrit, Contacts.ContactsListCrit)
    End Get
  End Property

  Protected Overrides Function UpdateCore() As Boolean
    If mContacts IsNot Nothing Then
      mContacts.SaveObject()
    End If

    Return True
  End Function

  Protected Overrides Sub AddCore(item As Contact)
    ' With no loaded list, the item is saved at once instead of being added.
    If mContacts Is Nothing Then
      item.AcceptAndSave()
    Else
      ' Inserts the item before the first contact that orders after it by AccName, then
      ' ContactName, or appends it when no contact does. For example, with the list A/Smith,
      ' B/Jones, B/Zed and a new item B/Lee, A/Smith and B/Jones are skipped and B/Zed is found,
      ' so the item goes in at index 2. The position is right only if mContacts is already in this
      ' order.
      Dim orderedList = From c In mContacts Order By c.AccName, c.ContactName.ToString
      Dim oldItem = orderedList.SkipWhile(
        Function(c) c.AccName < item.AccName OrElse
        (c.AccName = item.AccName AndAlso c.ContactName.ToString <= item.ContactName.ToString)).FirstOrDefault

      If oldItem Is Nothing Then
        mContacts.AddItem(item)
      Else
        Dim itemIndex = mContacts.IndexOf(oldItem)

        If itemIndex < mContacts.Count Then
          mContacts.Insert(itemIndex, item)
        Else
          mContacts.Add(item)
        End If
      End If
    End If
  End Sub

  Protected Overrides Function DeleteCore(item As Contact) As Boolean
    ' Returns False when no list is loaded; otherwise returns whether Remove found the item.
    If mContacts Is Nothing Then Return False

    Return mContacts.Remove(item)
  End Function

  Protected Overrides Function ApplyChangesCore() As Boolean
    ' All contacts were applied in UpdateCore
    Return True
  End Function

  Public Overrides ReadOnly Property IsDirty() As Boolean
    Get
      If mContacts Is Nothing Then Return False

      Return mContacts.IsDirty
    End Get
  End Property

End Class
