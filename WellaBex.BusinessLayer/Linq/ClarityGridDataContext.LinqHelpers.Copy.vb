' Nested helper classes each fetch one view row by its Guid key from a caller-supplied queryable,
' yielding Nothing when no row matches.
Imports System.Linq
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.Linq.Expressions

Namespace Linq
    Partial Public Class ClarityGridDataContext
        Inherits DataContext
        Implements ILinqCommandHost

        Public Class AccountLinqHelper
            ''' <summary>
            ''' The filter is composed onto the caller's IQueryable, so its provider evaluates it;
            ''' duplicate ids just return the first row.
            ''' </summary>
            Public Function Find(ByVal id As Guid, ByVal table As IQueryable(Of AccountsView)) As AccountsView
                Return (From x In table Where x.AccountId = id).FirstOrDefault
            End Function
        End Class

        Public Class ContactLinqHelper
            ''' <summary>
            ''' Matches on ContactId, the same pattern as the account lookup.
            ''' </summary>
            Public Function Find(ByVal id As Guid, ByVal table As IQueryable(Of ContactsView)) As ContactsView
                Return (From x In table Where x.ContactId = id).FirstOrDefault
            End Function
        End Class

        Public Class LeadLinqHelper
            ''' <summary>
            ''' Matches on LeadID, the same pattern as the account lookup.
            ''' </summary>
            Public Function Find(ByVal id As Guid, ByVal table As IQueryable(Of LeadsView)) As LeadsView
                Return (From x In table Where x.LeadID = id).FirstOrDefault
            End Function
        End Class

    End Class
End Namespace
