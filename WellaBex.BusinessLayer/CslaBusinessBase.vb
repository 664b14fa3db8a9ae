' Provides a CSLA business-object base and a registry that lets each object find the UI host it
' was registered with. UiBindHost instances join a shared, lock-guarded set when constructed and
' leave it on Dispose. FindUiHost searches that set, and SolidifyUpdate reads the host's
' IsSolidObjectEdited flag to choose a deep update. CslaBusinessBase makes child IEditableObject
' items follow the parent's edit levels. SaveObject runs insert, update or delete inside a held
' connection lock and then invalidates the global cache.
Imports WellaBex.DataLayer
Imports Csla
Imports WellaBex.CommonData.Objects
Imports WellaBex.CommonData.MetaData

Public Class UiBindHost
    Implements IUiBindHost

    ''' <summary>
    ''' Every live host; read and written only under allhostsLock, so construction, disposal and
    ''' lookup on different threads do not interleave.
    ''' </summary>
    Private Shared allHosts As New HashSet(Of UiBindHost)
    Private Shared allhostsLock As New Object

    ''' <summary>
    ''' Linear scan returning the first host whose registered set holds obj, or Nothing when none
    ''' does.
    ''' </summary>
    Public Shared Function FindUiHost(obj As IUiBindObject) As IUiBindHost
        SyncLock allhostsLock
            For Each host In allHosts
                If host IsNot Nothing AndAlso host.listObj IsNot Nothing AndAlso host.listObj.Contains(obj) Then
                    Return host
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    Private listObj As New HashSet(Of IUiBindObject)
    Public Sub New()
        SyncLock allhostsLock
            allHosts.Add(Me)
        End SyncLock
    End Sub

    Public Sub Register(obj As IUiBindObject) Implements IUiBindHost.Register
        listObj.Add(obj)
    End Sub
    ''' <summary>
    ''' True by default; objects read it through IsSolidObjectEdited in SolidifyUpdate, so their
    ''' updates go deep unless this is set False.
    ''' </summary>
    Public IsSolidObject As Boolean = True

    Private ReadOnly Property SolidState As Boolean Implements IUiBindHost.IsSolidObjectEdited
        Get
            Return IsSolidObject
        End Get
    End Property
#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Removal from the shared set happens only on the first call with disposing True; later
        ' calls only set the flag.
        If Not Me.disposedValue Then
            If disposing Then
                listObj.Clear()
                SyncLock allhostsLock
                    allHosts.Remove(Me)
                End SyncLock
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class

''' <summary>
''' Generic base in which T is the concrete subclass; subclasses supply Id and may override the
''' Enumerate hooks, the MarkUpdated hooks and DoSolidifyUpdate.
''' </summary>
<Serializable()> Public MustInherit Class CslaBusinessBase(Of T As {BusinessBase(Of T), ICslaTransition})
    Inherits BusinessBase(Of T)
    Implements ICslaTransition, IUiBindObject, IClaritySaveable, IHasId, IHasParentBusinessObject, IBusinessElementData

    <ComponentModel.DataObjectField(True, True)> _
    Public MustOverride ReadOnly Property Id() As Guid Implements IHasId.Id

    Protected Sub New()
    End Sub

    Public Overridable Sub SetUpdated(scope As UpdateScope) Implements IBusinessElementData.SetUpdated
        SetDirty()
    End Sub

    Public Sub MarkAsSaved() Implements IClaritySaveable.MarkAsSaved
        MarkOld(True)
    End Sub

    Protected Sub SetDirty()
        ' The IsSelfDirty guard skips objects that are already dirty; MarkDirty(True) is CSLA's
        ' form that suppresses the change event.
        If Not IsSelfDirty Then MarkDirty(True)
    End Sub

    ''' <summary>
    ''' Offers obj to each sub-collection implementing IRefreshableCollection, trying all of them
    ''' even after a hit. Returns True if any replaced an item, and False when the subclass lists no
    ''' collections.
    ''' </summary>
    Public Function DispatchSubRefresh(obj As Object) As Boolean
        Dim lst As IEnumerable(Of ICollection) = EnumerateSubCollections()
        Dim res As Boolean = False
        If lst IsNot Nothing Then
            For Each l In lst
                If TypeOf l Is IRefreshableCollection Then
                    If DirectCast(l, IRefreshableCollection).ReplaceItem(obj) Then
                        res = True
                    End If
                End If
            Next
        End If
        Return res
    End Function

    Protected Overridable Function EnumerateSubCollections() As IEnumerable(Of ICollection)
        Return Nothing
    End Function

    Public Overridable Sub InvalidateSubCollections() Implements IUiBindObject.InvalidateSubCollections
    End Sub

    Protected Function FindUiHost() As IUiBindHost
        Return UiBindHost.FindUiHost(Me)
    End Function

    ''' <summary>
    ''' A force of True always goes deep. Otherwise the update is deep only when a host is
    ''' registered for this object and reports IsSolidObjectEdited. Returns the depth actually used.
    ''' </summary>
    Public Function SolidifyUpdate(force As Boolean) As Boolean Implements IClaritySaveable.SolidifyUpdate
        Dim deep As Boolean = force
        If force = False Then
            Dim h = FindUiHost()
            If h IsNot Nothing AndAlso h.IsSolidObjectEdited = True Then
                deep = True
            End If
        End If
        DoSolidifyUpdate(deep)
        Return deep
    End Function

    Protected Overridable Sub DoSolidifyUpdate(deep As Boolean)
        SetDirty()
    End Sub

    Public Overridable Sub CorrectImportedValues()
    End Sub

    ''' <summary>
    ''' Trims only a string that is too long, and cuts only if trimming did not fit it. Example with
    ''' l 5: "  abcdef " trims to "abcdef" (6) and returns "abcde"; " abc " (length 5) comes back
    ''' untrimmed. Null or empty is returned unchanged.
    ''' </summary>
    Protected Shared Function Truncate(s As String, l As Integer) As String
        If Not String.IsNullOrEmpty(s) AndAlso s.Length > l Then
            s = s.Trim
            If s.Length > l Then
                Return s.Substring(0, l)
            Else
                Return s
            End If
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Does not re-fetch the children. It ends edits on the snapshot taken by the last
    ''' CopyStateComplete or UndoChangesComplete, then lets CSLA finish accepting.
    ''' </summary>
    Protected Overrides Sub AcceptChangesComplete()
        If _childEditableObjects IsNot Nothing Then
            For Each l In _childEditableObjects
                l.EndEdit()
            Next
        End If
        MyBase.AcceptChangesComplete()
    End Sub

    Protected Overrides Sub UndoChangesComplete()
        ' Re-fetches the children first, so cancel reaches the current set before CSLA restores
        ' state.
        FetchChildEditableObjects()
        If _childEditableObjects IsNot Nothing Then
            For Each l In _childEditableObjects
                l.CancelEdit()
            Next
        End If
        MyBase.UndoChangesComplete()
    End Sub

    Protected Overridable Function EnumChildEditableObjects() As IEnumerable(Of ComponentModel.IEditableObject)
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the children into an array, so all three edit hooks loop over a fixed list.
    ''' </summary>
    Private Sub FetchChildEditableObjects()
        Dim lst = EnumChildEditableObjects()
        If lst Is Nothing Then
            _childEditableObjects = Nothing
        Else
            _childEditableObjects = lst.ToArray
        End If
    End Sub

    Protected Overrides Sub CopyStateComplete()
        MyBase.CopyStateComplete()
        ' Runs after CSLA has pushed a new edit level, so each child begins an edit at the same
        ' time as its parent.
        FetchChildEditableObjects()
        If _childEditableObjects IsNot Nothing Then
            For Each l In _childEditableObjects
                l.BeginEdit()
            Next
        End If
    End Sub


    Private _childEditableObjects() As ComponentModel.IEditableObject

    Protected Shared Function Nz(s As String) As String
        If s Is Nothing Then
            Return ""
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Writes the field and raises PropertyHasChanged only when IEquatable reports a change. The
    ''' return value tells the caller whether that happened.
    ''' </summary>
    Protected Function SetInnerProperty(Of P As {Structure, IEquatable(Of P)})(ByRef propField As P, ByVal propValue As P, ByVal propName As String) As Boolean
        If Not propField.Equals(propValue) Then
            propField = propValue
            PropertyHasChanged(propName)
            Return True
        Else
            Return False
        End If
    End Function

    Protected Sub SetInnerProperty(ByRef propField As String, ByVal propValue As String, ByVal propName As String)
        ' Nothing and the empty string count as equal, so switching between them neither writes
        ' the field nor notifies. Other values compare ordinally and case-sensitively.
        If String.IsNullOrEmpty(propField) AndAlso String.IsNullOrEmpty(propValue) Then
            Return
        End If

        If Not String.Equals(propField, propValue) Then
            propField = propValue
            PropertyHasChanged(propName)
        End If
    End Sub


    Private ReadOnly Property IsDirty As Boolean Implements ICslaTransition.IsDirty
        Get
            Return MyBase.IsDirty
        End Get
    End Property

    Private ReadOnly Property IsValid As Boolean Implements ICslaTransition.IsValid
        Get
            Return MyBase.IsValid
        End Get
    End Property

    ''' <summary>
    ''' Marks the object deleted, with MarkDeleted for a child and Delete for a root, and discards
    ''' any exception from that step. DataPortal_DeleteSelf then runs, even if IsDeleted was already
    ''' True.
    ''' </summary>
    Public Overridable Sub DeleteObject() Implements IClaritySaveable.DeleteObject
        If Not IsDeleted Then
            Try
                If IsChild Then
                    MarkDeleted()
                Else
                    Delete()
                End If
            Catch
            End Try
        End If
        DataPortal_DeleteSelf()
    End Sub

    Private Sub DoSave()
    End Sub
    Private _isSaving As Boolean
    ''' <summary>
    ''' The first caller gets a disposable that clears _isSaving when disposed. While the flag is
    ''' set, a nested call gets Nothing, which a Using block accepts, and SaveObject returns
    ''' immediately.
    ''' </summary>
    Protected Function IsSaving() As IDisposable
        If _isSaving Then
            Return Nothing
        Else
            _isSaving = True
            Return GCF.ControlFlow.AsDisposable(New Action(Sub() _isSaving = False))
        End If
    End Function
    Protected Overridable Sub MarkUpdatedBeforeSave()
    End Sub
    Protected Overridable Sub MarkUpdatedAfterSave()
    End Sub
    ''' <summary>
    ''' A deleted object goes to DataPortal_DeleteSelf. Any other object is inserted when new and
    ''' updated otherwise, between the MarkUpdated hooks, then marked old. The cache is told the
    ''' mode used. Any failure is rethrown as NotifyUserException carrying the type name and the
    ''' message.
    ''' </summary>
    Public Overridable Sub SaveObject() Implements IClaritySaveable.SaveObject
        If _isSaving Then Return
        Try
            Using ConnectionManager.LockOpenConnection
                If IsDeleted Then
                    DataPortal_DeleteSelf()
                    GlobalCache.InvalidateCache(Me, ObjectUpdateMode.Deleted)
                Else
                    MarkUpdatedBeforeSave()
                    Dim updateMode As ObjectUpdateMode
                    If IsNew Then
                        DataPortal_Insert()
                        updateMode = ObjectUpdateMode.NewObject
                    Else
                        DataPortal_Update()
                        updateMode = ObjectUpdateMode.Updated
                    End If
                    MarkUpdatedAfterSave()
                    ' An exception raised while marking the object old is rethrown unless
                    ' IgnoreBindingErrors is set; when it is set, cache invalidation still runs.
                    Try
                        MarkOld(True)
                    Catch
                        If Not IgnoreBindingErrors Then
                            Throw
                        End If
                    End Try
                    GlobalCache.InvalidateCache(Me, updateMode)
                End If
            End Using
        Catch ex As Exception
            Throw New NotifyUserException(GCF.LogService.Format("Unable to save object {0}: {1}", Me.GetType().FullName, ex.Message), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Commits every open edit level (one ApplyEdit per BeginEdit) and saves the object on its own.
    ''' </summary>
    Public Sub AcceptAndSave()
        While Me.EditLevel > 0
            ApplyEdit()
        End While
        SaveObject()
    End Sub

    Public Property IgnoreBindingErrors As Boolean Implements ICslaTransition.IgnoreBindingErrors

    <NonSerialized()> Private _propertyChangedError As Boolean

    Public ReadOnly Property PropertyChangedError As Boolean Implements IClaritySaveable.PropertyChangedError
        Get
            Return _propertyChangedError
        End Get
    End Property

    ''' <summary>
    ''' Records whether the handlers of this notification threw; the exception still goes to the caller.
    ''' </summary>
    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        Try
            MyBase.OnPropertyChanged(propertyName)
            ' Cleared only after the handlers return, so a later successful notification erases an
            ' earlier error.
            _propertyChangedError = False
        Catch
            _propertyChangedError = True
            Throw
        End Try
    End Sub

    Private ReadOnly Property IsNew As Boolean Implements ICslaTransition.IsNew
        Get
            Return MyBase.IsNew
        End Get
    End Property

    Public ReadOnly Property ParentBusinessObject As IHasId Implements IHasParentBusinessObject.ParentBusinessObject
        Get
            ' Returns the parent's own ParentBusinessObject, not the parent itself. Gives Nothing
            ' when there is no parent or the parent does not implement the interface.
            Dim v = TryCast(Parent, IHasParentBusinessObject)
            If v IsNot Nothing Then
                Return v.ParentBusinessObject
            End If
            Return Nothing
        End Get
    End Property

    Public Overridable Function ToCommonObject() As Object Implements IBusinessElementData.ToCommonObject
        Return Nothing
    End Function
End Class
