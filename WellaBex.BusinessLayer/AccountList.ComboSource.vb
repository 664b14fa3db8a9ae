Partial Public Class AccountList
    Inherits CslaReadOnlyComboCollection(Of AccountList, AccountInfo)

#Region " Combo Source Companion "

    Private Class ComboSource
        Inherits CslaReadOnlyComboCollection(Of AccountList, AccountInfo).ComboSourceCompanion
        Implements IAccountListCompanion

        Public Sub New()
            MyBase.New()
        End Sub
        Protected Overrides ReadOnly Property IsComboTextUnique() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Property ComboFilterContactID() As Guid Implements IAccountListCompanion.ComboFilterContactID

        ''' <summary>Filters the list of accounts based in the CF id</summary>
        ''' <remarks>Filtering Mechanism:
        ''' 1. if the relationship filter is on a contact, filter the account list by accounts with relationship to the selected contact
        ''' and accounts related to the contact.
        ''' </remarks>
        Protected Overrides Function ComboSourceSelector() As IEnumerable(Of AccountInfo)
            ' An empty contact id means no filter is applied.
            If ComboFilterContactID <> Guid.Empty Then
                ' The candidate accounts are those related to the contact, plus the contact's
                ' own account when it has one.
                Dim accIds As List(Of Guid) _
                    = (From x As Relationship In Relationships.FetchFromDatabase(ComboFilterContactID, CommonData.ObjectTypeID.ContactID, False) _
                        Select x.EntityObjectID).ToList()
                Dim con As Contact = GlobalCache.Instance.FetchActiveContact(ComboFilterContactID, False)
                If con IsNot Nothing AndAlso con.AccountId <> Guid.Empty Then accIds.Add(con.AccountId)
                ' When the contact has no related accounts, the full unfiltered list is shown
                ' rather than an empty one.
                If accIds.Any() Then
                    ' The filter runs lazily against Parent.GetItems, so it reflects the
                    ' parent's items at the time it is enumerated.
                    Return Parent.GetItems.Where(Function(x) accIds.ToArray.Contains(x.AccountId))
                End If
            End If
            Return MyBase.ComboSourceSelector()
        End Function

    End Class

#End Region

End Class
