Imports WellaBex.DataLayer

Partial Public Class Contacts

    Partial Public Class ContactsListCrit
        ''' <summary>
        ''' Free text the contacts are searched for; blank does not filter.
        ''' </summary>
        Public Property Search As String
        ''' <summary>
        ''' The grid's conditions; their sorted columns give the sort order.
        ''' </summary>
        Public Property Cond As ExtendedConditions
        ''' <summary>
        ''' Only contacts that have an e-mail address.
        ''' </summary>
        Public Property RequireEmail As Boolean
        ''' <summary>
        ''' Contacts of these leads also match (the contacts of the leads picked in another view).
        ''' </summary>
        Public Property LeadIds As HashSet(Of Guid)
        ''' <summary>
        ''' Contacts of these accounts also match (the contacts of the accounts picked in another view).
        ''' </summary>
        Public Property AccountIds As HashSet(Of Guid)
    End Class

    Partial Private Class AdvancedFindCriteria
        ''' <summary>
        ''' The contact fields to match; Nothing when no field is given.
        ''' </summary>
        Public SearchContact As TContacts
        ''' <summary>
        ''' Free text searched in the contact's fields, or else the account name.
        ''' </summary>
        Public SearchIn As String
        Public RequireEmail As Boolean
        ''' <summary>
        ''' When set, only these contacts can match.
        ''' </summary>
        Public RestrictIDs As Guid()
        ''' <summary>
        ''' When set, only contacts whose Outlook sync flag has this value (see AllowAdd).
        ''' </summary>
        Public SyncWithOutlook As Boolean?
    End Class

End Class
