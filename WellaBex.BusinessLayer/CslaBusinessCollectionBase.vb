' Wraps a CSLA-style editable list so that data-bound UI and saving code can use it through
' several interfaces. Additions and removals from outside pass through helpers that briefly lift
' the AllowNew/AllowRemove restrictions while ListChanged events are muted, then put them back.
' Saving, edit-level handling and solidify requests are passed down to every child. The parent is
' held only through a weak reference, and lookup falls back to the list's own Parent chain.
' CallbackWorker turns a delegate into an IDisposable, so a Using block can restore state on exit.
Imports System.ComponentModel
Imports System.Reflection
Imports Csla
Imports WellaBex.GCF
Imports WellaBex.BusinessLayer.BusinessObjects

''' <summary>
''' T is the concrete collection type itself and C is the child type, which must be editable and
''' saveable through the same IClaritySaveable contract.
''' </summary>
<Serializable()> _
Public Class CslaBusinessCollectionBase(Of T As CslaBusinessCollectionBase(Of T, C), C As {Class, Csla.Core.IEditableBusinessObject, IClaritySaveable})
    Inherits BusinessListLightBase(Of T, C)
    Implements ICslaTransition
    Implements IBusinessObjectList
    Implements IClaritySaveable
    Implements IHasParentBusinessObject

    Implements IAppendableCollection
    Implements IDataSource
    Implements IBusinessCollection(Of C)
    Implements System.ComponentModel.IEditableObject

    ''' <summary>
    ''' Returns Nothing for Guid.Empty or an unknown id; otherwise it uses the child's Name if it
    ''' has one and falls back to ToString.
    ''' </summary>
    Public Function GetName(ByVal id As Guid) As String Implements IBusinessObjectList.GetName
        If id = Guid.Empty Then Return Nothing
        Dim bo = FindItem(id)
        If bo Is Nothing Then Return Nothing
        Dim hasName = TryCast(bo, IHasName)
        If hasName IsNot Nothing Then Return hasName.Name
        Return bo.ToString
    End Function

    ''' <summary>
    ''' Returns Nothing when AllowNew is already on, so there is nothing to undo; a VB Using block
    ''' skips Dispose on Nothing. Events are muted so the toggle does not raise ListChanged.
    ''' </summary>
    Public Function GetAllowAddNewHelper() As IDisposable Implements IAppendableCollection.GetAllowAddNewHelper
        Dim allow = MyBase.AllowNew
        If allow Then Return Nothing

        Dim raiseEvents = MyBase.RaiseListChangedEvents
        If raiseEvents Then _
            MyBase.RaiseListChangedEvents = False

        MyBase.AllowNew = True

        If raiseEvents Then _
            MyBase.RaiseListChangedEvents = True

        ' Disposing the worker runs SetDisallowNew, which puts AllowNew back to False at the end
        ' of the caller's Using block.
        Return New CallbackWorker(New Action(AddressOf SetDisallowNew))
    End Function

    Private Sub SetDisallowNew()
        If MyBase.AllowNew = True Then
            Dim raiseEvents = MyBase.RaiseListChangedEvents
            If raiseEvents Then _
                MyBase.RaiseListChangedEvents = False

            MyBase.AllowNew = False

            If raiseEvents Then _
                MyBase.RaiseListChangedEvents = True
        End If
    End Sub

    ''' <summary>
    ''' The weak-referenced ParentObject wins; otherwise the lookup asks the CSLA Parent, which may
    ''' itself defer further up the chain.
    ''' </summary>
    Public ReadOnly Property ParentBusinessObject() As IHasId Implements IHasParentBusinessObject.ParentBusinessObject
        Get
            Dim parentObj = ParentObject
            If parentObj IsNot Nothing Then Return parentObj

            Dim p = TryCast(Me.Parent, IHasParentBusinessObject)
            If p IsNot Nothing Then
                Dim pbo = p.ParentBusinessObject
                If pbo IsNot Nothing Then Return pbo
            End If
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' A weak reference keeps the list from holding its parent alive; once the parent is collected,
    ''' ParentObject returns Nothing and ParentObjectId returns Guid.Empty.
    ''' </summary>
    Private _parentObj As WeakReference

    Friend Property ParentObject As IHasId
        Get
            If _parentObj Is Nothing OrElse Not _parentObj.IsAlive Then Return Nothing
            Return DirectCast(_parentObj.Target, IHasId)
        End Get
        Set(ByVal value As IHasId)
            If value Is Nothing Then
                _parentObj = Nothing
            Else
                _parentObj = New WeakReference(value)
            End If
        End Set
    End Property

    Public ReadOnly Property ParentObjectId As Guid
        Get
            Dim parentObj = ParentObject
            If parentObj IsNot Nothing Then Return parentObj.Id

            Return Guid.Empty
        End Get
    End Property

    Private Function AddNew() As C Implements IBusinessCollection(Of C).AddNew
        Return MyBase.AddNew
    End Function

    Protected Overridable Sub OnBeforeAppendableCollectionRemoveItem(ByVal item As C)

    End Sub
    ''' <summary>
    ''' Items that are not of type C are silently ignored.
    ''' </summary>
    Private Sub AppendableCollectionRemoveItem(ByVal item As Object) Implements IAppendableCollection.RemoveItem
        Dim itemC = TryCast(item, C)
        If itemC Is Nothing Then Return 'Anything not right.


        Dim allowRemove = MyBase.AllowRemove
        Dim raiseEvents = MyBase.RaiseListChangedEvents
        ' AllowRemove is switched on only when it was off, with events muted, and the Finally
        ' block restores the previous state.
        If Not allowRemove Then
            If raiseEvents Then _
                MyBase.RaiseListChangedEvents = False

            MyBase.AllowRemove = True

            If raiseEvents Then _
                MyBase.RaiseListChangedEvents = True

        End If


        Try
            OnBeforeAppendableCollectionRemoveItem(itemC)

            MyBase.Remove(itemC)

            'Control state error.
            If itemC.PropertyChangedError Then
                SaveObject()
                MyBase.Remove(itemC)
            End If
        Finally

            ' Resets only when this method turned removal on, so a list that already allowed
            ' removal keeps it.
            If Not allowRemove AndAlso MyBase.AllowRemove Then
                If raiseEvents Then _
                    MyBase.RaiseListChangedEvents = False

                MyBase.AllowRemove = False

            End If

            ' Re-enables events if they were on at entry, even when an exception skipped the
            ' matching line in the AllowRemove branch.
            If raiseEvents AndAlso Not MyBase.RaiseListChangedEvents Then _
                MyBase.RaiseListChangedEvents = True

        End Try
    End Sub

    Public Sub AddItem(ByVal item As Object) Implements IAppendableCollection.AddItem
        ' CType throws InvalidCastException when item is not a C.
        Dim itemT = CType(item, C)
        PrepareItem(itemT)
        Me.AddItemInternal(itemT)
    End Sub
    Private Sub AddItemInternal(ByVal obj As C)
        Using Me.GetAllowAddNewHelper()
            MyBase.Add(obj)
        End Using
    End Sub

    ''' <summary>
    ''' Data binding's AddNew lands here: the child comes from the data portal, gets PrepareItem,
    ''' and is added even while AllowNew is normally off.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item = CreateNew()
        Me.AddItemInternal(item)
        Return item
    End Function

    Protected Overridable Function DataPortalCreate() As C
        Return DataPortal.Create(Of C)(Nothing)
    End Function
    Public Function CreateNew() As C
        Dim item = DataPortalCreate()
        PrepareItem(item)
        Return item
    End Function

    Protected Overridable Sub PrepareItem(ByVal item As C)

    End Sub

    ''' <summary>
    ''' Clone hands back this same instance rather than a copy.
    ''' </summary>
    Protected Overrides Function GetClone() As Object
        Return Me
    End Function

    Private ReadOnly Property ICslaTransition_IsDirty() As Boolean Implements ICslaTransition.IsDirty
        Get
            Return Me.IsDirty
        End Get
    End Property

    Private ReadOnly Property ICslaTransition_IsValid() As Boolean Implements ICslaTransition.IsValid
        Get
            Return Me.IsValid
        End Get
    End Property

    ''' <summary>
    ''' When isConstructed is False, the loads run between StartFetch and EndFetch so that no
    ''' ListChanged event fires per item; OnEndFetch runs while events are still off.
    ''' </summary>
    Protected Sub Import(ByVal source As IEnumerable(Of C), ByVal isConstructed As Boolean)
        If Not isConstructed Then StartFetch()
        If source IsNot Nothing Then
            For Each uo In source
                MyBase.Add(uo)
            Next
        End If
        If Not isConstructed Then EndFetch()
    End Sub

    Protected Sub StartFetch()
        MyBase.RaiseListChangedEvents = False
    End Sub
    Protected Overridable Sub OnEndFetch()

    End Sub
    Protected Sub EndFetch()
        OnEndFetch()
        MyBase.RaiseListChangedEvents = True
    End Sub

    Public Sub DeleteObject() Implements IClaritySaveable.DeleteObject
        Throw New NotSupportedException
    End Sub

    ''' <summary>
    ''' Events stay off for the whole save and are always set to True afterwards, even if they were
    ''' off before the call.
    ''' </summary>
    Public Sub SaveObject() Implements IClaritySaveable.SaveObject
        MyBase.RaiseListChangedEvents = False

        Try
            ' Applies every open edit level down to zero; a failure is logged and the save still
            ' goes ahead.
            While Me.EditLevel > 0
                ApplyEdit()
            End While
        Catch ex As Exception
            LogService.Log(ex, "Unable to accept changes for " & Me.GetType.FullName)
        End Try


        Try
            SaveAllItems()

            OnSaved()
        Finally
            MyBase.RaiseListChangedEvents = True
        End Try
    End Sub

    Public ReadOnly Property PropertyChangedError As Boolean Implements IClaritySaveable.PropertyChangedError
        Get
            ' True if any non-null child reports an error; an empty list gives False.
            Return Me.Any(Function(child) child IsNot Nothing AndAlso child.PropertyChangedError)
        End Get
    End Property

    ''' <summary>
    ''' Adds the items in their order.
    ''' </summary>
    Public Sub AddRange(ByVal items As IEnumerable(Of C))
        For Each item As C In items
            Add(item)
        Next
    End Sub

    Public Sub MarkAsSaved() Implements IClaritySaveable.MarkAsSaved
        ' Iterates a snapshot, so a child's MarkAsSaved may change the list without breaking the
        ' loop.
        For Each child In Me.ToArray
            child.MarkAsSaved()
        Next
    End Sub

    Protected Overrides Sub DataPortal_Update()
        SaveAllItems()
    End Sub

    Protected Overridable Sub OnSaved()

    End Sub

    Public Overridable ReadOnly Property IsReadyToSave As Boolean Implements IAppendableCollection.IsReadyToSave
        Get
            Return True
        End Get
    End Property

    Public Property IgnoreBindingErrors As Boolean Implements ICslaTransition.IgnoreBindingErrors

    Private ReadOnly Property IsNew As Boolean Implements ICslaTransition.IsNew
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Refuses duplicates: with C implementing IHasId, a child with the same Id counts as present
    ''' even if it is a different instance.
    ''' </summary>
    Private Function AddObj(obj As C) As Boolean Implements IBusinessCollection(Of C).Add
        Dim bo = FindItem(obj)
        If bo Is Nothing Then
            MyBase.Add(obj)
            Return True
        End If

        Return False
    End Function

    Private Function RemoveObj(ByVal obj As C) As Boolean Implements IBusinessCollection(Of C).Remove
        Dim bo = FindItem(obj)
        If bo Is Nothing Then Return False

        Return MyBase.Remove(bo)
    End Function

    Protected Overridable Function FindItem(sourceItem As C) As C
        ' Checks the static type C, so matching by Id applies only when C itself implements
        ' IHasId; otherwise List.Contains decides.
        If GetType(IHasId).IsAssignableFrom(GetType(C)) Then
            Return FindItem(DirectCast(sourceItem, IHasId).Id)

        Else
            If MyBase.Contains(sourceItem) Then _
                Return sourceItem

            Return Nothing
        End If
    End Function

    Protected Overridable Function FindItem(ByVal rowID As System.Guid) As C
        ' Returns the first child whose Id equals rowID, or Nothing; children without IHasId are
        ' never matched.
        Return Me.Items.OfType(Of IHasId).FirstOrDefault(Function(x) x.Id = rowID)
    End Function

    ''' <summary>
    ''' Looks the child up by Id and removes it through RemoveUnique; an unknown id returns False.
    ''' </summary>
    Public Overloads Function Remove(ByVal id As System.Guid) As Boolean Implements IBusinessCollection(Of C).Remove

        Dim bo = FindItem(id)
        If bo Is Nothing Then Return False

        Return RemoveUnique(bo)
    End Function

    ''' <summary>
    ''' Children are put into edit mode first, then the list itself; each failure is logged and
    ''' swallowed so the remaining steps still run.
    ''' </summary>
    Private Sub EO_BeginEdit() Implements System.ComponentModel.IEditableObject.BeginEdit
        For Each child In Me.ToArray
            If child Is Nothing Then Continue For
            Try
                DirectCast(child, IEditableObject).BeginEdit()
            Catch ex As Exception
                LogService.Log(ex, $"EditableObjectBeginEdit failed on child {child.GetType.FullName} {child}")
            End Try
        Next
        Try
            Me.BeginEdit()
        Catch ex As Exception
            LogService.Log(ex, $"EditableObjectBeginEdit failed on self {Me.GetType.FullName} {Me}")
        End Try
    End Sub

    Private Sub EO_CancelEdit() Implements System.ComponentModel.IEditableObject.CancelEdit
        For Each child In Me.ToArray
            If child Is Nothing Then Continue For
            Try
                DirectCast(child, IEditableObject).CancelEdit()
            Catch ex As Exception
                LogService.Log(ex, $"EditableObjectCancelEdit failed on child {child.GetType.FullName} {child}")
            End Try
        Next
        Try
            ' Cancels repeatedly until EditLevel is zero, undoing every nested BeginEdit rather
            ' than just one.
            Do While Me.EditLevel > 0
                Me.CancelEdit()
            Loop
        Catch ex As Exception
            LogService.Log(ex, $"EditableObjectCancelEdit failed on self {Me.GetType.FullName} {Me}")
        End Try
    End Sub

    Protected Overridable Sub EditableObjectEndEdit()
        For Each child In Me.ToArray
            If child Is Nothing Then Continue For
            Try
                DirectCast(child, IEditableObject).EndEdit()
            Catch ex As Exception
                LogService.Log(ex, $"EditableObjectEndEdit failed on child {child.GetType.FullName} {child}")
            End Try
        Next
        Try
            Do While Me.EditLevel > 0
                Me.ApplyEdit()
            Loop
        Catch ex As Exception
            LogService.Log(ex, $"EditableObjectEndEdit failed on self {Me.GetType.FullName} {Me}")
        End Try
    End Sub
    Private Sub EO_EndEdit() Implements System.ComponentModel.IEditableObject.EndEdit
        Me.EditableObjectEndEdit()
    End Sub


    Protected Overridable Function ToDataSource() As Object
        Return Me
    End Function
    Private Function ToDataSource1() As Object Implements IDataSource.ToDataSource
        Return Me.ToDataSource
    End Function
    Public Function ToCommonObject() As Object
        Return Nothing
    End Function


    ''' <summary>
    ''' Every child is asked, because the loop never exits early. Example: children answering True,
    ''' False, True give False, and an empty list also gives False.
    ''' </summary>
    Public Function SolidifyUpdate(force As Boolean) As Boolean Implements IClaritySaveable.SolidifyUpdate

        Dim hasSome As Boolean = False
        Dim hasFalse As Boolean = False

        For Each item As C In Me
            If Not item.SolidifyUpdate(force) Then
                hasFalse = True
            End If

            hasSome = True
        Next

        If Not hasSome Then Return False 'child collections answer false if they have no children
        If hasFalse Then Return False 'Any child control can report false and stop the whole show

        Return True

    End Function
End Class

''' <summary>
''' A structure, so a default-constructed instance has no Callback and must be built through New.
''' </summary>
Public Structure CallbackWorker
    Implements IDisposable

    Public Callback As Action

    Public Sub New(ByVal cb As Action)
        Callback = cb
    End Sub

    ''' <summary>
    ''' Disposing runs the stored callback once per Dispose call.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Callback.Invoke()
    End Sub
End Structure
