' Defines the base provider through which a grid reads, edits and saves business data, plus a
' generic layer for collections of business objects. Fill, Update, ApplyChanges, Delete and Add
' wrap overridable Core methods, and most of them run under the cross-thread database lock.
' Update, Delete and Add show errors and return False or nothing instead of throwing. Fill,
' RejectChanges and ApplyChanges throw when their Core method reports False. Subclasses read the
' current criterion through LookupObject, and Fill does nothing for LINQ providers.
Option Strict On
Option Explicit On

Imports WellaBex.BusinessLayer


Public MustInherit Class DataProvider : Implements IDisposable

#Region " Interface for ClarityGrid "
    Public MustOverride ReadOnly Property DataObject() As Object

    Public MustOverride Function GetNonAugmentedDataObject() As Object


    ''' <summary>
    ''' When set, DataObject returns this query instead of the collection.
    ''' </summary>
    Public Property DataQuery As System.Linq.IQueryable

    Public Overridable Property ListCrit As BusinessLayer.ListCritBase

    Public Overridable Function CreateDataQuerySource() As IDisposable
        ' Non-LINQ providers get no query source.
        If Not IsLinq Then Return Nothing

        Return Linq.ClarityGridDataContext.CreateWrapped
    End Function

    ''' <summary>
    ''' The default builds no query; LINQ providers override this.
    ''' </summary>
    Public Overridable Function CreateDataQuery(source As IDisposable) As System.Linq.IQueryable
        Return Nothing
    End Function

    Public ReadOnly Property IsLinq As Boolean
        Get
            Return _args.IsLinq
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Counter shared by all providers. Interlocked.Increment gives concurrent fills distinct
    ''' values.
    ''' </summary>
    Private Shared seed_count As Integer
    Private _seed As Integer

    Public ReadOnly Property Seed As Integer
        Get
            Return _seed
        End Get
    End Property

    Public Sub Fill(ByVal asyncHost As BusinessLayer.IAsyncOpHost, ByVal extendedConditions As BusinessLayer.ExtendedConditions)
        If IsLinq Then Return

        ' Example: the first fill in the process raises the counter to 1 and this seed to 2; the
        ' next fill anywhere gets 3, so Seed identifies the latest load.
        _seed = System.Threading.Interlocked.Increment(seed_count) + 1

        ' The Using ends the status notice whether FillCore returns or throws.
        Using GCF.NotificationService.NotifyLongRunningStatus("Loading data", Me)
            If Not FillCore(asyncHost, extendedConditions) Then
                Throw New Exception("Data was not loaded.")
            End If
        End Using
    End Sub
    Public Overloads Function Update() As Boolean
        Try
            ' Without a connection, the function ends without a Return and yields the Boolean
            ' default, False.
            If ConnectionManager.IsConnection Then
                Using ConnectionManager.DatabaseHelperInstance.LockCrossThreads()
                    Return UpdateCore()
                End Using
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "Unable to update")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' With no override this returns False, so Update reports failure.
    ''' </summary>
    Protected Overridable Function UpdateCore() As Boolean
    End Function

    'Some provider may disallow any kind of canceling instead of rolling back to the version at the last fill (like SqlMetal). 
    Public Sub RejectChanges()
        If Not RejectChangesCore() Then
            Throw New Exception("Changes was not canceled.")
        End If
    End Sub
    ''' <summary>
    ''' Returns False unless overridden, which makes RejectChanges throw.
    ''' </summary>
    Protected Overridable Function RejectChangesCore() As Boolean
    End Function

    Public Sub ApplyChanges()
        Using ConnectionManager.DatabaseHelperInstance.LockCrossThreads()
            If Not ApplyChangesCore() Then
                Throw New Exception("Changes was not applied.")
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Also False by default; providers that have nothing to apply override it to return True.
    ''' </summary>
    Protected Overridable Function ApplyChangesCore() As Boolean
    End Function

    Public MustOverride Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As BusinessLayer.BusinessObjectType, ByVal updateMode As BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
    Protected MustOverride Function FillCore(ByVal asyncHost As BusinessLayer.IAsyncOpHost, ByVal extendedConditions As BusinessLayer.ExtendedConditions) As Boolean


    Dim disposedValue As Boolean = False
    Private ReadOnly _args As DataProviderArgs

    ''' <summary>
    ''' A serializable criterion takes precedence over a non-serializable one, and there is no
    ''' lookup without ListCrit.
    ''' </summary>
    Protected ReadOnly Property LookupObject As Object
        Get
            If ListCrit Is Nothing Then
                Return Nothing
            End If
            If ListCrit.LookupCriteriaSerializeableObject IsNot Nothing Then Return ListCrit.LookupCriteriaSerializeableObject
            Return ListCrit.LookupCriteriaNonSerializeableObject
        End Get
    End Property
    Public Overridable ReadOnly Property IsDirty() As Boolean
        Get
            Return False
        End Get
    End Property
    'IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Tell the CLR Garbage collector to remove this from the finalization queue. 
        GC.SuppressFinalize(Me)
    End Sub
    'End Dispose

    Public Sub New()

    End Sub

    Public Sub New(ByVal args As DataProviderArgs)
        _args = args
    End Sub

End Class

''' <summary>
''' T must be a business object of its own type that also supports the transition interface.
''' </summary>
Public MustInherit Class DataProvider(Of T As {ClarityObjectCsla(Of T), ICslaTransition}) : Inherits DataProvider

#Region " Interface for ClarityGrid "
    Public Function Delete(ByVal item As T) As Boolean
        Try
            Dim lCollection = DataObjectCollection
            If lCollection IsNot Nothing Then
                ' Turns list change events back on before the removal, so bound views hear about
                ' the deleted row.
                If Not lCollection.RaiseListChangedEvents Then
                    lCollection.RaiseListChangedEvents = True
                End If
            End If
            Using ConnectionManager.DatabaseHelperInstance.LockCrossThreads()
                Return DeleteCore(item)
            End Using
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "Unable to delete")
            Return False
        End Try
    End Function
    Protected MustOverride Function DeleteCore(ByVal item As T) As Boolean


    ''' <summary>
    ''' Returns the raw collection, skipping the query and the flag changes done by DataObject.
    ''' </summary>
    Public Overrides Function GetNonAugmentedDataObject() As Object
        Return DataObjectCollection
    End Function

    ''' <summary>
    ''' Gives the grid the query if one is set. Otherwise it makes the collection read-only for
    ''' edit, new and remove.
    ''' </summary>
    Public NotOverridable Overrides ReadOnly Property DataObject() As Object
        Get
            Dim value As Object
            value = DataQuery
            If value IsNot Nothing Then
                Return value
            End If

            Dim lDataObject = DataObjectCollection
            If lDataObject IsNot Nothing Then
                If lDataObject.AllowEdit OrElse lDataObject.AllowNew OrElse lDataObject.AllowRemove Then
                    Dim raiseEvents = lDataObject.RaiseListChangedEvents
                    If raiseEvents Then
                        ' Events are muted while the flags change, because each flag change can
                        ' signal a list reset to bound views; the original setting is restored
                        ' afterwards.
                        lDataObject.RaiseListChangedEvents = False
                    End If
                    If lDataObject.AllowEdit Then lDataObject.AllowEdit = False
                    If lDataObject.AllowNew Then lDataObject.AllowNew = False
                    If lDataObject.AllowRemove Then lDataObject.AllowRemove = False
                    If raiseEvents Then
                        lDataObject.RaiseListChangedEvents = True
                    End If
                End If
            End If
            Return lDataObject
        End Get
    End Property
    Protected MustOverride ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of T)

    Protected MustOverride Sub AddCore(ByVal item As T)    ''' <summary>
    ''' Adds a new item through AddCore under the cross-thread database lock. Errors are shown.
    ''' </summary>
    Public Sub Add(ByVal item As T)
        ' Unlike Delete, this returns no result, so a shown failure looks the same to the caller
        ' as success.
        Try
            Using ConnectionManager.DatabaseHelperInstance.LockCrossThreads()
                AddCore(item)
            End Using
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "Unable to add")
        End Try
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal args As DataProviderArgs)
        MyBase.New(args)
    End Sub

End Class
