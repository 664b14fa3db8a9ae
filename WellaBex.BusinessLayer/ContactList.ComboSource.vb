' Supplies the contact combo box with its items, text and order, on top of the shared contact list
' from GlobalCache. ComboSourceSelector filters by account and sorts by the shared SORT_COMBO,
' which each new instance refreshes from the user's ContactSort setting. ComboFilterAccountID
' changes three things: the displayed text (full name only), whether that text counts as unique,
' and the filtering.
Option Strict On
Imports WellaBex.CommonData

Partial Public Class ContactList
    Inherits CslaReadOnlyComboCollection(Of ContactList, ContactInfo)

    ''' <summary> Class implementing custom SORT order </summary>
    Partial Public Class ComboSource
        Inherits CslaReadOnlyComboCollection(Of ContactList, ContactInfo).ComboSourceCompanion

        Protected Overrides ReadOnly Property IsComboTextUnique As Boolean
            Get
                ' The text is treated as unique only with no account filter (Guid.Empty). With a
                ' filter, only the full name is shown, so two contacts with the same name cannot
                ' be told apart.
                Return _comboFilterAccountID = Nothing
            End Get
        End Property

        Protected Overrides Function CreateDefaultParent() As CslaReadOnlyComboCollection(Of ContactList, ContactInfo)
            Return GlobalCache.Instance.GetContactList()
        End Function

        Protected Overrides Function GetTextByIdUnloaded(ByVal id As Guid) As String

            If Not GlobalCache.Instance.HasContactList Then
                ' When the whole list is not cached yet, a single active contact is fetched by id
                ' instead. The method returns Nothing if the list is already cached or the contact
                ' is not found.
                Dim c = GlobalCache.Instance.FetchActiveContact(id, False)
                If c IsNot Nothing Then
                    If _comboFilterAccountID = Nothing Then
                        Return ContactList.GetItemText(c.FullName, c.AccountName)
                    Else
                        Return c.FullName
                    End If
                End If
            End If

            Return Nothing
        End Function

        ' extented to display only contact name
        Protected Overrides Function GetItemText(ByVal item As ContactInfo) As String
            If _comboFilterAccountID <> Nothing Then
                Return item.ContactFullName
            End If

            Return MyBase.GetItemText(item)
        End Function

        Private _comboFilterAccountID As Guid
        ''' <summary>
        ''' The order of the combo items, from the user's setting (see New); kept for later sources.
        ''' </summary>
        Private Shared SORT_COMBO As ContactComboSorting = ContactComboSorting.AccountThenLastFirstName
        ''' <summary> Hides the contacts that belong to no account. </summary>
        Public Property HideNoAccount As Boolean
        ''' <summary> Available to select Contat from a specific account (set ComboFilterAccount in the ComboBox to activate this Feature) </summary>
        Public Property ComboFilterAccountID() As Guid
            Get
                Return _comboFilterAccountID
            End Get
            Set(ByVal value As Guid)
                _comboFilterAccountID = value
            End Set
        End Property

        ''' <summary>
        ''' Dbase table is SORTED already according to SORT_COMBO code,
        ''' except "value" 1 where actually no SORT is applied.
        ''' </summary>
        Protected Overrides ReadOnly Property PreSorted() As Boolean
            Get
                Return SORT_COMBO <> ContactComboSorting.AsVisibleValue
            End Get
        End Property

        Protected Overrides Function ComboSourceSelector() As IEnumerable(Of ContactInfo)
            Dim result As IEnumerable(Of ContactInfo)

            ' filter contacts to be visible only in Related account OR account 0 (No related account)
            If Me.ComboFilterAccountID <> Nothing _
                OrElse Me.HideNoAccount Then

                ' Contacts linked to the filter account through relationships are also allowed,
                ' not only those whose AccountId equals the filter.
                Dim related = Relationships.FetchFromDatabase(Me.ComboFilterAccountID, ObjectTypeID.AccountID, False)
                Dim allowedAccountIDs = (From x In related Select x.EntityObjectID).ToArray()

                ' Example: with filter A set and HideNoAccount off, a contact stays if its
                ' AccountId is A or its ContactId is among the related entity IDs. With no filter
                ' and HideNoAccount on, only contacts whose AccountId is not empty remain.
                result = Parent.GetItems.Where(Function(x) ( _
                    (_comboFilterAccountID = Nothing OrElse x.AccountId = _comboFilterAccountID OrElse allowedAccountIDs.Contains(x.ContactId)) AndAlso _
                    (Not Me.HideNoAccount OrElse x.AccountId <> Nothing)))
            Else
                result = MyBase.ComboSourceSelector()
            End If

            Select Case SORT_COMBO
                Case ContactComboSorting.AccountThenFirstLastName
                    ' The final ThenBy on ToString breaks ties between equal names so the order is
                    ' stable.
                    Return result.OrderBy(Function(x) x.AccountName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.ToString())
                Case ContactComboSorting.AccountThenLastFirstName
                    Return result.OrderBy(Function(x) x.AccountName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.ToString())
                Case ContactComboSorting.FirstNameThenLastName
                    Return result.OrderBy(Function(x) x.FirstName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.ToString())
                Case ContactComboSorting.LastNameThenFirstName
                    Return result.OrderBy(Function(x) x.LastName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.ToString())
                Case ContactComboSorting.AsVisibleValue
                    ' Returned unsorted, in line with PreSorted being False for this setting.
                    Return result
                Case Else
                    ' An unknown value falls back to the same order as AccountThenLastFirstName.
                    Return result.OrderBy(Function(x) x.AccountName).ThenBy(Function(x) x.LastName).ThenBy(Function(x) x.FirstName).ThenBy(Function(x) x.ToString())
            End Select
        End Function

        Public Sub New()
            Try
                ' SORT_COMBO is Shared, so the value read here applies to every ComboSource from
                ' now on.
                Dim sorting As String = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactSort)
                If Not String.IsNullOrEmpty(sorting) Then
                    ' Enum.Parse accepts an enum name or a numeric string. Any failure is
                    ' swallowed, so SORT_COMBO keeps its previous value.
                    SORT_COMBO = CType([Enum].Parse(GetType(ContactComboSorting), sorting), ContactComboSorting)
                End If
            Catch ex As Exception
                'do not parse sorting
            End Try
        End Sub
    End Class

End Class
