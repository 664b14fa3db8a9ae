' Exposes an account view row as a business object by going through a shared cache. Every
' related-collection property calls EnsureAccount, which gets the matching Account from
' GlobalCache.Instance and returns that object's collection, so the view holds no account
' reference of its own. HasLoadedBusinessObject only asks the cache, so callers can check for a
' cached account without calling FetchAccount.
Imports WellaBex.CommonData

Namespace Linq
    Partial Public Class AccountsView
        Implements IHasBusinessObject, IAccountRefObject, IHasId

#Region "IHasBusinessObject"

        ''' <summary>
        ''' Passes the view itself rather than an ID, and runs again on every property access
        ''' instead of keeping the result in a field.
        ''' </summary>
        Private Function EnsureAccount() As Account
            Return GlobalCache.Instance.FetchAccount(Me)
        End Function

        Public Function GetBusinessObject() As IBusinessObject Implements IHasBusinessObject.GetBusinessObject
            Return EnsureAccount()
        End Function

        Public ReadOnly Property HasLoadedBusinessObject As Boolean Implements IHasBusinessObject.HasLoadedBusinessObject
            Get
                ' Asks only whether the cache holds an object for this view.
                Return GlobalCache.Instance.HasCachedObject(Me)
            End Get
        End Property

#End Region

#Region "IHasId"
        ''' <summary>
        ''' Protected, so outside code reaches this key only through IHasId.
        ''' </summary>
        Protected ReadOnly Property ID As Guid Implements IHasId.ID
            Get
                Return AccountId
            End Get
        End Property
#End Region

#Region "Interface Properties"

        Public ReadOnly Property Subs As Accounts
            Get
                Return EnsureAccount().Subs
            End Get
        End Property

        Public ReadOnly Property OptionDatas As AccountOptionDatas
            Get
                Return EnsureAccount().OptionDatas
            End Get
        End Property

        Public ReadOnly Property Notes As AccountNotes
            Get
                Return EnsureAccount().Notes
            End Get
        End Property

        Public ReadOnly Property Contacts As Contacts
            Get
                Return EnsureAccount().Contacts
            End Get
        End Property

        Public ReadOnly Property Opportunities As Opportunities
            Get
                Return EnsureAccount().Opportunities
            End Get
        End Property

        Public ReadOnly Property Quotations As Quotations
            Get
                Return EnsureAccount().Quotations
            End Get
        End Property

        Public ReadOnly Property Attachments As ObjectAttachments
            Get
                ' Forwards to the Account's ObjectAttachments under a shorter name.
                Return EnsureAccount().ObjectAttachments
            End Get
        End Property

        Public ReadOnly Property Branches As Branches
            Get
                Return EnsureAccount().Branches
            End Get
        End Property
#End Region

    End Class
End Namespace
