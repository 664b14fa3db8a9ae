Option Strict On

Imports System.Data.Linq
Imports System.Runtime.CompilerServices
Imports System.Linq.Expressions

Namespace Linq
    ''' <summary>
    ''' Exposes a LINQ to SQL Table(Of T) as a queryable, an ITable and a Guid indexer, forwarding
    ''' nearly every call to the wrapped table.
    ''' </summary>
    Public Class WrapDataTable(Of T As {Class, IHasBusinessObject})
        Implements IQueryable(Of T), ITable, WellaBex.IIndexer(Of Guid), IQueryBasedDataSource


        ''' <summary>
        ''' The wrapped LINQ to SQL table: enumeration, the expression tree, the provider and every
        ''' ITable member are taken from it.
        ''' </summary>
        Private _table As Table(Of T)
        ''' <summary>
        ''' The helper is used only by GetById, which passes it the id together with the wrapped
        ''' table.
        ''' </summary>
        Private _logic As ILinqDataHelper(Of T)
        ''' <summary>
        ''' Both arguments are stored as given without checks, so a Nothing table only fails, with a
        ''' NullReferenceException, at the first member that reads it.
        ''' </summary>
        Sub New(ByVal table As Table(Of T), ByVal logic As ILinqDataHelper(Of T))
            _table = table
            _logic = logic
        End Sub

        ''' <summary>
        ''' Enumeration goes straight to the table, not through WrapProvider.
        ''' </summary>
        Private Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerating a LINQ to SQL table runs a query for all of its rows against the
            ' database, so each enumeration queries again.
            Return _table.GetEnumerator()
        End Function

        Private ReadOnly Property ElementType() As System.Type Implements System.Linq.IQueryable.ElementType
            Get
                ' The cast reaches the table's IQueryable implementation, whose element type is T.
                Return CType(_table, IQueryable).ElementType
            End Get
        End Property

        ''' <summary>
        ''' Queries composed on this object start from the table's own expression tree, so the
        ''' wrapped provider can run them unchanged.
        ''' </summary>
        Private ReadOnly Property Expression() As System.Linq.Expressions.Expression Implements System.Linq.IQueryable.Expression
            Get
                Return CType(_table, IQueryable).Expression
            End Get
        End Property

        ''' <summary>
        ''' Forwards every call to the table's own provider.
        ''' </summary>
        Class WrapProvider
            Implements System.Linq.IQueryProvider
            ''' <summary>
            ''' Kept as a field so the Provider property can compare it by reference and decide
            ''' whether this wrapper can be reused.
            ''' </summary>
            Private _queryProvider As System.Linq.IQueryProvider
            ReadOnly Property QueryProvider() As System.Linq.IQueryProvider
                Get
                    Return _queryProvider
                End Get
            End Property
            Sub New(ByVal provider As System.Linq.IQueryProvider)
                _queryProvider = provider
            End Sub
            ''' <summary>
            ''' The returned queryable is built by the inner provider, so operators chained on that
            ''' result go to the inner provider rather than back through this wrapper.
            ''' </summary>
            Public Function CreateQuery(ByVal expression As System.Linq.Expressions.Expression) As System.Linq.IQueryable Implements System.Linq.IQueryProvider.CreateQuery
                If expression.ToString.Contains(".ct00 =") Then
                    Dim methexp = CType(expression, MethodCallExpression)
                End If
                Return QueryProvider.CreateQuery(expression)
            End Function

            ''' <summary>
            ''' Queryable operators such as Where and Select call this generic overload on
            ''' source.Provider, which is how queries composed on the WrapDataTable reach the
            ''' table's provider.
            ''' </summary>
            Public Function CreateQuery(Of TElement)(ByVal expression As System.Linq.Expressions.Expression) As System.Linq.IQueryable(Of TElement) Implements System.Linq.IQueryProvider.CreateQuery
                Return QueryProvider.CreateQuery(Of TElement)(expression)
            End Function

            ''' <summary>
            ''' Untyped execution of single-result expressions is handed to the inner provider,
            ''' which translates and runs them.
            ''' </summary>
            Public Function Execute(ByVal expression As System.Linq.Expressions.Expression) As Object Implements System.Linq.IQueryProvider.Execute
                Return QueryProvider.Execute(expression)
            End Function

            ''' <summary>
            ''' Queryable operators such as Count, First and Any call this overload, so the SQL runs
            ''' at this point rather than on enumeration.
            ''' </summary>
            Public Function Execute(Of TResult)(ByVal expression As System.Linq.Expressions.Expression) As TResult Implements System.Linq.IQueryProvider.Execute
                Return QueryProvider.Execute(Of TResult)(expression)
            End Function
        End Class

        ''' <summary>
        ''' Holds the most recent wrapper, and every read of Provider on this instance uses this one
        ''' field.
        ''' </summary>
        Dim lastProvider As WrapProvider

        ''' <summary>
        ''' Example: the first read finds the table's provider P and creates wrapper W1, the next
        ''' read finds P again and returns W1, and if the table later returned P2, a new W2 would
        ''' replace W1.
        ''' </summary>
        Private ReadOnly Property [Provider]() As System.Linq.IQueryProvider Implements System.Linq.IQueryable.Provider
            Get
                Dim p = CType(_table, IQueryable).Provider
                ' The wrapper is reused as long as the table returns the same provider instance. A
                ' different instance replaces the cached wrapper.
                If lastProvider IsNot Nothing AndAlso lastProvider.QueryProvider Is p Then
                    Return lastProvider
                Else
                    lastProvider = New WrapProvider(p)
                    Return lastProvider
                End If
            End Get
        End Property

        Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of T) Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator
            Return _table.GetEnumerator()
        End Function

        ''' <summary>
        ''' Table(Of T) exposes the Object-typed ITable members only through the interface, so each
        ''' forwarding call casts _table to ITable first.
        ''' </summary>
        Public Sub Attach(ByVal entity As Object) Implements ITable.Attach
            CType(_table, ITable).Attach(entity)
        End Sub

        Public Sub Attach(ByVal entity As Object, ByVal asModified As Boolean) Implements ITable.Attach
            CType(_table, ITable).Attach(entity, asModified)
        End Sub

        Public Sub Attach(ByVal entity As Object, ByVal original As Object) Implements ITable.Attach
            CType(_table, ITable).Attach(entity, original)
        End Sub

        Public Sub AttachAll(ByVal entities As System.Collections.IEnumerable) Implements ITable.AttachAll
            CType(_table, ITable).AttachAll(entities)
        End Sub

        Public Sub AttachAll(ByVal entities As System.Collections.IEnumerable, ByVal asModified As Boolean) Implements ITable.AttachAll
            CType(_table, ITable).AttachAll(entities, asModified)
        End Sub

        ''' <summary>
        ''' This DataContext tracks the entities attached, inserted or deleted through this wrapper,
        ''' and its SubmitChanges writes them.
        ''' </summary>
        Public ReadOnly Property Context() As System.Data.Linq.DataContext Implements ITable.Context
            Get
                Return _table.Context
            End Get
        End Property

        ''' <summary>
        ''' As with the other OnSubmit calls, the rows are only marked for deletion and nothing
        ''' reaches the database until the context submits changes.
        ''' </summary>
        Public Sub DeleteAllOnSubmit(ByVal entities As System.Collections.IEnumerable) Implements ITable.DeleteAllOnSubmit
            CType(_table, ITable).DeleteAllOnSubmit(entities)
        End Sub

        Public Sub DeleteOnSubmit(ByVal entity As Object) Implements ITable.DeleteOnSubmit
            CType(_table, ITable).DeleteOnSubmit(entity)
        End Sub

        ''' <summary>
        ''' Forwarded, so the context reports which members of the entity have changed since it
        ''' began tracking it.
        ''' </summary>
        Public Function GetModifiedMembers(ByVal entity As Object) As System.Data.Linq.ModifiedMemberInfo() Implements ITable.GetModifiedMembers
            Return CType(_table, ITable).GetModifiedMembers(entity)
        End Function

        Public Function GetOriginalEntityState(ByVal entity As Object) As Object Implements ITable.GetOriginalEntityState
            Return CType(_table, ITable).GetOriginalEntityState(entity)
        End Function

        ''' <summary>
        ''' Entities are queued for insertion on the context, and their rows are written on the next
        ''' submit.
        ''' </summary>
        Public Sub InsertAllOnSubmit(ByVal entities As System.Collections.IEnumerable) Implements ITable.InsertAllOnSubmit
            CType(_table, ITable).InsertAllOnSubmit(entities)
        End Sub

        Public Sub InsertOnSubmit(ByVal entity As Object) Implements ITable.InsertOnSubmit
            CType(_table, ITable).InsertOnSubmit(entity)
        End Sub

        Public ReadOnly Property IsReadOnly() As Boolean Implements ITable.IsReadOnly
            Get
                ' Taken straight from the table, whose read-only state depends on its mapping.
                Return _table.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Looks the row up through the helper and returns its business object rather than the
        ''' entity. Returns Nothing when no row matches the id.
        ''' </summary>
        Function GetById(ByVal id As System.Guid) As Object Implements IIndexer(Of System.Guid).GetById
            ' How the row is located is left to the helper, which receives the wrapped table to
            ' search in.
            Dim retrieved = _logic.Find(id, _table)
            If retrieved IsNot Nothing Then
                ' The entity type implements IHasBusinessObject, so a match is turned into its
                ' business object before it is returned.
                Return retrieved.GetBusinessObject
            End If
            Return Nothing
        End Function
    End Class


End Namespace
