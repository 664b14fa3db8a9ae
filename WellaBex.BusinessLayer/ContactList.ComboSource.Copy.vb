' Supplies the data for the contact combo box. It draws items from the cached global contact list,
' can narrow them to one account and that account's related contacts, and orders them by the sort
' mode the user has chosen. ComboFilterAccountID controls three things together: whether the combo
' text is made unique, how each item's text is built, and which items the selector yields. The
' constructor reads the user's sort preference into SORT_COMBO, and both PreSorted and
' ComboSourceSelector read that value.
Imports System.ComponentModel
Imports WellaBex.CommonData

<Serializable()> _
Partial Public Class ContactList
  Inherits CslaReadOnlyComboCollection(Of ContactList, ContactInfo)


#Region " CP "
#Region " ComboSource "
  Partial Public Class ComboSource
    Inherits CslaReadOnlyComboCollection(Of ContactList, ContactInfo).ComboSourceCompanion


    Protected Overrides ReadOnly Property IsComboTextUnique() As Boolean
      ' when show account-filtered version, show just the FullName w/o unique-ifying
      ' as all Contacts are beloinging to the same account and all are unique as can is,
      ' while being short and easy to grasp.
      Get
        ' Guid.Empty means no account filter is set, so unique text is requested only for the
        ' unfiltered global list.
        Return _comboFilterAccountID = Guid.Empty
      End Get
    End Property

    Protected Overrides Function CreateDefaultParent() As CslaReadOnlyComboCollection(Of ContactList, ContactInfo)
      ' The default parent is the global contact list held by GlobalCache.
      Return GlobalCache.Instance.GetContactList()
    End Function

    Protected Overrides Function GetTextByIdUnloaded(ByVal id As System.Guid) As String
      ' Once the global list is cached, this lookup yields Nothing, and a single active contact is
      ' fetched only while the list is absent.
      If GlobalCache.Instance.HasContactList Then
        Return Nothing
      End If

      ' A contact that is not found as active also falls through to Nothing.
      Dim activeContact = GlobalCache.Instance.FetchActiveContact(id, False)
      If activeContact IsNot Nothing Then
        If Me._comboFilterAccountID = Guid.Empty Then
          ' Global ContactList
          ' display w account name prefix
          Return ContactList.GetItemText(activeContact.sp, activeContact.AccountName)
        Else
          ' The filtered view returns activeContact.sp on its own, without the account name
          ' prefix.
          Return activeContact.sp
        End If
      End If

      Return Nothing
    End Function

    Protected Overrides Function GetItemText(ByVal item As ContactInfo) As String
      ' Unfiltered text comes from the base, which pairs with IsComboTextUnique being True, and
      ' filtered text is the plain full name.
      If Me._comboFilterAccountID = Guid.Empty Then Return MyBase.GetItemText(item)
      Return item.ContactFullName
    End Function

    ''' <summary>
    ''' If set, filters this global list to show just this Account's Contacts
    ''' </summary>
    Public Property ComboFilterAccountID() As Guid
      Get
        Return _comboFilterAccountID
      End Get
      Set(ByVal value As Guid)
        _comboFilterAccountID = value
      End Set
    End Property

    Protected Overrides ReadOnly Property PreSorted() As Boolean
      Get
        ' Only AsVisibleValue leaves the items unsorted in ComboSourceSelector, so it is the one
        ' mode that reports False here.
        Return SORT_COMBO <> ContactComboSorting.AsVisibleValue   ' "AsVisibleValue"
      End Get
    End Property

    Protected Overrides Function ComboSourceSelector() As System.Collections.Generic.IEnumerable(Of ContactInfo)
      Dim q As System.Collections.Generic.IEnumerable(Of ContactInfo)
      ' The custom query runs when a filter is set or when contacts without an account must be
      ' hidden, and otherwise the base selector supplies the items.
      If Me.ComboFilterAccountID <> Guid.Empty OrElse HideNoAccount Then
        ' The EntityObjectID values of the filter account's relationships let contacts that are
        ' linked to the account but belong to another account still appear.
        Dim relatedIds = (From r In Relationships.FetchFromDatabase(Me.ComboFilterAccountID, ObjectTypeID.AccountID, False) Select r.EntityObjectID).ToArray()
        ' For example, with filter A and HideNoAccount True, a contact of account B whose id is in
        ' relatedIds is kept, while a contact whose AccountId is Guid.Empty is dropped even if it
        ' is related.
        q = From x In Parent.GetItems() _
            Where _
                (Me._comboFilterAccountID = Guid.Empty OrElse x.AccountId = Me._comboFilterAccountID OrElse relatedIds.Contains(x.ContactId)) AndAlso _
                (Not HideNoAccount OrElse x.AccountId <> Guid.Empty)
      Else
        q = MyBase.ComboSourceSelector()
      End If
      ' Each ordering ends with ToString as a final tie-breaker, so contacts with equal names
      ' still get a fixed order, and any value not listed sorts by account, then last name, then
      ' first name.
      Select Case SORT_COMBO
        Case ContactComboSorting.AccountThenFirstLastName
          Return q.OrderBy(Function(x) x.AccountName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.ToString)
        Case ContactComboSorting.AccountThenLastFirstName
          Return q.OrderBy(Function(x) x.AccountName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.ToString)
        Case ContactComboSorting.FirstNameThenLastName
          Return q.OrderBy(Function(x) x.FirstName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.ToString)
        Case ContactComboSorting.LastNameThenFirstName
          Return q.OrderBy(Function(x) x.LastName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.ToString)
        Case ContactComboSorting.AsVisibleValue
          Return q
        Case Else
          Return q.OrderBy(Function(x) x.AccountName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.ToString)
      End Select
    End Function


    Public Sub New()
      Try
        ' The stored value is an enum member name, parsed case-sensitively. An empty value keeps
        ' the current SORT_COMBO, and any exception is caught, so construction succeeds with the
        ' previous sort mode.
        Dim val As String = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactSort)
        If Not String.IsNullOrEmpty(val) Then
          SORT_COMBO = CType(System.Enum.Parse(GetType(ContactComboSorting), val), ContactComboSorting)
        End If
      Catch ex As Exception
      End Try
    End Sub

  End Class


#End Region
#End Region

End Class
