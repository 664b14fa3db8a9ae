' Shows a child collection of the current parent item in a Janus GridEX grid, with Add, Delete,
' Export and double-click or link Edit actions. A DataSource assignment is held as pending and is
' only applied while the control is visible; OnVisibleChanged retries it. Applying it runs
' EnableTabPage, which rebinds the grid and then sets a ControlEnableState from the prohibit flag,
' the loading status and module permissions. That state drives which buttons are enabled. While
' the data still reports IsLoading, Timer1 re-reads the "DataSource" binding until loading ends.
' Add and Edit open DataForm dialogs from overridable factories and save through IClaritySaveable,
' and grid selection changes re-evaluate the buttons.
Imports System.Deployment.Application
Imports WellaBex.BusinessLayer
Imports System.Collections.Generic
Imports System.Reflection

Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData
Imports WellaBex.CommonData.DataManagement
Imports WellaBex.WinControls
Imports System.IO
Imports GCF

Imports System.Security

<SecurityCritical()> _
Public Class DataTabPageControl
  Inherits SafeUserControl

  ''' <summary>
  ''' State currently applied to the buttons; _setEnabled holds the state EnableTabPage last
  ''' computed, and the selection handler and tmrChangeEnable reapply it whenever the two differ.
  ''' </summary>
  Private _controlEnabled As ControlEnableState
  Private _setEnabled As ControlEnableState

#Region "Constructor"
  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Enabled = True 'to avoid disabling control by subsequent EnableControls()
  End Sub

#End Region

#Region "Enable controls"
  ''' <summary>
  ''' Stores the state and re-evaluates the buttons against whatever grid row is current now.
  ''' </summary>
  Private Sub SetControlEnabled(ByVal enabled As ControlEnableState)
    _controlEnabled = enabled
    Me.Enabled = True 'to avoid disabling control by subsequent EnableControls()
    EnableControls(CurrentObject)
  End Sub

  ''' <summary>
  ''' AndAlso short-circuits, so the permission check only runs when the cheaper conditions pass.
  ''' Delete needs a selected record, AddNew does not, and grid editing needs FullAccessEnabled. For
  ''' example, with NoAccessToParent, a selected row and full permissions, Delete and AddNew are
  ''' enabled but the grid is not. The checks run silently, so no warnings appear while merely
  ''' refreshing buttons.
  ''' </summary>
  Private Sub EnableControls(ByVal useCurrentObject As Object)


    btnDelete.Enabled = (Not ProhibitEnable AndAlso useCurrentObject IsNot Nothing _
      AndAlso _controlEnabled <> ControlEnableState.NoData _
      AndAlso CheckSubObjectAccess(True, SubObjectActionMode.Delete))
    SetEnableAddNew((Not ProhibitEnable AndAlso _controlEnabled <> ControlEnableState.NoData _
      AndAlso CheckSubObjectAccess(True, SubObjectActionMode.AddNew)))

    SetEnableGridEx(Not ProhibitEnable AndAlso _controlEnabled = ControlEnableState.FullAccessEnabled)

  End Sub

  ''' <summary>
  ''' Hook so subclasses can route the AddNew enable flag elsewhere.
  ''' </summary>
  Protected Overridable Sub SetEnableAddNew(ByVal enabled As Boolean)
    btnAddNew.Enabled = enabled
  End Sub

  ''' <summary>
  ''' Does nothing by default; a subclass overrides it to switch grid editing on or off.
  ''' </summary>
  Protected Overridable Sub SetEnableGridEx(ByVal enabled As Boolean)
  End Sub

  ''' <summary>
  ''' Shadows the inherited DesignMode and is true only when UIUtils.IsDevStudio reports it; the
  ''' selection handler uses it to skip all work.
  ''' </summary>
  Public ReadOnly Property DesignMode() As Boolean
    Get
      If UIUtils.IsDevStudio Then
        Return True
      End If
      Return False
    End Get
  End Property
#End Region

#Region "Data source"
  ''' <summary>
  ''' Walks up the parent chain to the nearest DataTabsControl or DataForm and returns the current
  ''' item of that ancestor's binding for its DataSource, or Nothing if there is no such ancestor.
  ''' </summary>
  Protected ReadOnly Property CurrentContextItem() As Object
    Get
      Dim p As Control = Parent
      Do While p IsNot Nothing
        If TypeOf (p) Is DataTabsControl Then
          Return p.BindingContext(CType(p, DataTabsControl).DataSource).Current
        ElseIf TypeOf (p) Is DataForm Then
          Return p.BindingContext(CType(p, DataForm).DataSource).Current
        End If
        p = p.Parent
      Loop
      Return Nothing
    End Get
  End Property

  ''' <summary>
  ''' ByRef lets an override replace the incoming value before it becomes mDataSource.
  ''' </summary>
  Protected Overridable Sub TransformDataSource(ByRef obj As Object)

  End Sub

  ''' <summary>
  ''' Retries an assignment made while hidden; if nothing is pending, AssignDataSource returns at
  ''' once.
  ''' </summary>
  Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
    MyBase.OnVisibleChanged(e)
    AssignDataSource(Me.dsAssignObj)
  End Sub
#Region "data source"
  ''' <summary>
  ''' mDataSource is the applied source; dsAssignPending and dsAssignObj keep a value that was set
  ''' while the control was hidden.
  ''' </summary>
  Protected mDataSource As Object
  Private dsAssignPending As Boolean, dsAssignObj As Object
  ''' <summary>
  ''' Key into the component's Events list, shared by all instances.
  ''' </summary>
  Private Shared ReadOnly AfterDataSourceChangedKey As New Object()

  ''' <summary>
  ''' Handlers live in Component.Events rather than in a field, and raising uses DynamicInvoke on
  ''' the combined delegate.
  ''' </summary>
  Public Custom Event AfterDataSourceChanged As EventHandler
    AddHandler(ByVal value As EventHandler)
      Me.Events.AddHandler(AfterDataSourceChangedKey, value)
    End AddHandler
    RemoveHandler(ByVal value As EventHandler)
      Me.Events.RemoveHandler(AfterDataSourceChangedKey, value)
    End RemoveHandler
    RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)
      Dim handler As [Delegate] = Me.Events(AfterDataSourceChangedKey)
      If handler IsNot Nothing Then handler.DynamicInvoke(sender, e)
    End RaiseEvent
  End Event

  ''' <summary>
  ''' Null and DBNull count as not loading. An enumerable is loading if any element is an
  ''' IDetailData with IsLoading set, and any other object is loading only if it is itself such an
  ''' IDetailData.
  ''' </summary>
  Private Shared Function IsLoading(ByVal value As Object) As Boolean
    If IsNull(value) Then Return False
    Dim list As IEnumerable = TryCast(value, IEnumerable)
    If list IsNot Nothing Then
      Return list.OfType(Of Object)().Any(Function(x) TypeOf (x) Is IDetailData AndAlso (CType(x, IDetailData)).IsLoading)
    End If
    Dim myObj As IDetailData = TryCast(value, IDetailData)
    Return (myObj IsNot Nothing AndAlso myObj.IsLoading)
  End Function

  Private Shared Function IsNull(ByVal value As Object) As Boolean
    Return value Is Nothing OrElse value Is DBNull.Value
  End Function

  ''' <summary>
  ''' Acts only when an assignment is pending and the control is visible, so a hidden page does no
  ''' fetching or binding.
  ''' </summary>
  Private Sub AssignDataSource(ByVal value As Object)
    If Not (dsAssignPending AndAlso Visible) Then Exit Sub
    Dim myObj As IBusinessObject = TryCast(value, IBusinessObject)
    ' OkToDataFetch is set on the original value before the transform, and on array elements after
    ' it, because the transform may replace the value.
    If myObj IsNot Nothing Then myObj.OkToDataFetch = True
    TransformDataSource(value)
    Dim lst As Array = TryCast(value, Array)
    If lst IsNot Nothing Then
      For Each objItem As Object In lst
        Dim myObj2 As IBusinessObject = TryCast(objItem, IBusinessObject)
        If myObj2 IsNot Nothing Then myObj2.OkToDataFetch = True
      Next
    End If

    Dim state As ControlEnableState
    If IsNull(value) Then
      state = ControlEnableState.NoData
    ElseIf IsLoading(value) Then
      mDataSource = Nothing
      state = ControlEnableState.NoData
      Timer1.Start()
    ElseIf BusinessLayer.Settings.DetectIsOwner(UIUtils.GetCurrentContentItem(Me), OwnershipMode.Edit) Then
      state = ControlEnableState.FullAccessEnabled
    Else
      state = ControlEnableState.NoAccessToParent
    End If
    If Not Object.ReferenceEquals(mDataSource, value) Then
      mDataSource = value
    End If
    ' Rebinds the grid and recomputes the enable state; the pending flag is cleared only after
    ' that succeeds.
    EnableTabPage()
    dsAssignPending = False : dsAssignObj = Nothing
  End Sub

  ''' <summary>
  ''' The getter returns the applied source, so while the page is hidden it still returns the
  ''' previous value. The setter raises AfterDataSourceChanged even when the assignment was only
  ''' deferred.
  ''' </summary>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Property DataSource() As Object
    Get
      Return mDataSource
    End Get
    Set(ByVal value As Object)
      dsAssignPending = True : dsAssignObj = value
      AssignDataSource(value)
      RaiseEvent AfterDataSourceChanged(Me, EventArgs.Empty)
    End Set
  End Property

  ''' <summary>
  ''' Applied only to the value bound to the grid; mDataSource itself is left unchanged.
  ''' </summary>
  Protected Overridable Function FilterDataSource(ByVal source As Object) As Object
    Return source
  End Function

  ''' <summary>
  ''' Rebinds the grid under the cross-thread database lock.
  ''' </summary>
  Protected Overridable Sub OnDataSourceChanged()
    Using WellaBex.BusinessLayer.ConnectionManager.DatabaseHelperInstance.LockCrossThreads()
      Dim dataSrc As Object = Me.FilterDataSource(Me.mDataSource)
      Dim count As Integer
      Do
        Try
          ' Clearing first forces SetDataBinding to rebind when the grid already holds the same
          ' object.
          If GridEX.DataSource Is dataSrc Then GridEX.DataSource = Nothing
          GridEX.SetDataBinding(dataSrc, "")
          Exit Do
        Catch ex As InvalidOperationException
          count += 1
          If count > 5 Then Throw
          System.Windows.Forms.Application.DoEvents()
        End Try
      Loop
      If UIUtils.IsDisabledRepaint(Me) Then Timer1.Start()
      ' Reruns the selection logic so the buttons and the export state match the new rows.
      GridEX_SelectionChanged(Me, EventArgs.Empty)
    End Using
  End Sub

  Public Overridable Sub UpdateBindings()
    GridEX.Refresh()
    WellaBexApp.MainForm.UpdateCurrentBindings()
  End Sub

  ''' <summary>
  ''' Opens Edit only when the double-click lands on the header, a cell or a preview row; any error
  ''' is shown to the user.
  ''' </summary>
  Private Sub GridEX_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX.DoubleClick
    Try
      Select Case GridEX.HitTest()
        Case Janus.Windows.GridEX.GridArea.Header, Janus.Windows.GridEX.GridArea.Cell, Janus.Windows.GridEX.GridArea.PreviewRow
          Edit()

      End Select
    Catch ex As Exception
      LogService.ShowEx(ex)
    End Try
  End Sub

#End Region
#End Region

#Region "OwnAccess"
  ''' <summary>
  ''' Acts only when owner checking is on; the base CheckObjectAccessParameters turns it off, so
  ''' this does nothing unless that property is overridden.
  ''' </summary>
  Public Sub SetAllowSelfEditEnabled(ByVal allow As Boolean)
    If CheckObjectAccessParameters.CheckOwner Then
      SetAllowEnabled(allow)
    End If
  End Sub

  ''' <summary>
  ''' ProhibitEnable is the inverse of the flag and overrides every other state in EnableTabPage and
  ''' EnableControls.
  ''' </summary>
  Public Sub SetAllowEnabled(ByVal allow As Boolean)
    ProhibitEnable = Not allow
    EnableTabPage()
  End Sub

  Private _ProhibitEnable As Boolean

#Region "ProhibitEnable"
  Private Property ProhibitEnable() As Boolean
    Get
      Return _ProhibitEnable
    End Get
    Set(ByVal value As Boolean)
      _ProhibitEnable = value
    End Set
  End Property

#End Region

  Protected Overridable ReadOnly Property OwnObjectTypeID() As ObjectTypeID
    Get
      Return ObjectTypeID.Unknown
    End Get
  End Property

  Protected Overridable ReadOnly Property ParentObjectTypeID() As ObjectTypeID
    Get
      Return ObjectTypeID.Unknown
    End Get
  End Property


#End Region

#Region "Edit object"

  ''' <summary>
  ''' Order of precedence: prohibited or loading gives NoData. Otherwise FullAccessEnabled needs
  ''' Edit access to both the own and the parent module types, where an empty type counts as
  ''' passing. Anything else is NoAccessToParent.
  ''' </summary>
  Public Sub EnableTabPage()
    OnDataSourceChanged() 'to handle case when pointer goes to group item
    Dim state As ControlEnableState
    If ProhibitEnable Then
      state = ControlEnableState.NoData
    ElseIf IsLoading(mDataSource) Then
      state = ControlEnableState.NoData
    ElseIf (OwnObjectTypeID = Guid.Empty OrElse WellaBexApp.HasAccessToModule(OwnObjectTypeID, AccessPermissionLevels.Edit)) _
      AndAlso (ParentObjectTypeID = Guid.Empty OrElse WellaBexApp.HasAccessToModule(ParentObjectTypeID, AccessPermissionLevels.Edit)) Then
      state = ControlEnableState.FullAccessEnabled
    Else : state = ControlEnableState.NoAccessToParent : End If
    _setEnabled = state
    SetControlEnabled(state)
    GridEX.Refresh()
    ' One-shot timer that reapplies _setEnabled later if events in between left a different state
    ' on the buttons.
    tmrChangeEnable.Start()
  End Sub

  ''' <summary>
  ''' Default factories return Nothing, which makes Edit report nothing edited and AddNew exit
  ''' early.
  ''' </summary>
  Friend Overridable Function GetDataForm(ByVal mode As DataFormMode, ByVal item As Object) As DataForm
    Return Nothing
  End Function

  Friend Overridable Function GetNewItem() As ICslaTransition
    Return Nothing
  End Function

  ''' <summary>
  ''' Guards in order: grid present, a row selected, a source bound, and Edit permission. After a
  ''' successful edit it recomputes state, refreshes bindings and the save button, and refetches the
  ''' grid unless enabling is prohibited.
  ''' </summary>
  Protected Function Edit() As Boolean

    If GridEX Is Nothing Then Return False
    If GridEX.SelectedItems.Count <= 0 Then Return False
    If DataSource Is Nothing Then Return False
    If Not CheckOwnAccess(AccessPermissionLevels.Edit) Then Return False
    Dim edited As Boolean = Me.EditInternal()
    If edited Then
      Me.EnableTabPage()
      UpdateBindings()
      WellaBexApp.MainForm.UpdateSaveButton()
      If Not ProhibitEnable Then GridEX.Refetch()
    End If
    Return edited
  End Function

  ''' <summary>
  ''' The dialog shares this control's BindingContext, so its current position is the grid's current
  ''' row. DataSource must implement IClaritySaveable, otherwise the CType throws. If the save
  ''' fails, the error is shown and the result stays False, but the post-close updates still run.
  ''' </summary>
  Protected Overridable Function EditInternal() As Boolean
    Using Dform As DataForm = GetDataForm(DataFormMode.Edit, CurrentObject)
      If Dform Is Nothing Then Return False
      Dform.BindingContext = Me.BindingContext
      Dform.DataSource = DataSource
      Dform.GridEX = GridEX
      Dim csla As IClaritySaveable = CType(DataSource, IClaritySaveable)
      If Dform.ShowDialog(ParentForm) = DialogResult.OK Then
        Try
          csla.SaveObject()
          EditInternal = True
        Catch ex As Exception
          LogService.ShowEx(ex)
        End Try
        Dform.DispatchPostCloseUpdates()
        WellaBexApp.MainForm.UpdateCurrentBindings()
      End If
    End Using
  End Function

  ''' <summary>
  ''' An Unknown own type means no restriction. With owner checking on, Edit access to the parent
  ''' type is required whatever level was asked; otherwise the requested level is checked on the own
  ''' type.
  ''' </summary>
  Protected Function CheckOwnAccess(ByVal level As AccessPermissionLevels) As Boolean
    If OwnObjectTypeID = ObjectTypeID.Unknown Then Return True
    If CheckObjectAccessParameters.CheckOwner Then
      Return WellaBexApp.HasAccessToModule(ParentObjectTypeID, AccessPermissionLevels.Edit)
    End If
    Return WellaBexApp.HasAccessToModule(OwnObjectTypeID, level)
  End Function

#End Region

#Region "Add new"


  ''' <summary>
  ''' Needs a non-null source that is an IAppendableCollection and a new item from GetNewItem. After
  ''' OK, the item is saved first when the collection is ready, then appended, then the collection
  ''' and the item are saved. AfterNewItemSaved runs last.
  ''' </summary>
  Protected Overridable Sub AddNew()
    If IsNull(DataSource) Then Return
    If Not CheckSubObjectAccess(False, SubObjectActionMode.AddNew) Then Return

    Dim currObj As Object = DataSource
    If Not TypeOf (currObj) Is IAppendableCollection Then Return
    Dim item As ICslaTransition = GetNewItem()
    If item Is Nothing Then Exit Sub
    Dim pc As IAppendableCollection = DirectCast(currObj, IAppendableCollection)
    Using CreateForm As DataForm = GetDataForm(DataFormMode.AddNew, item)
      CreateForm.DataSource = item
      If CreateForm.ShowDialog(ParentForm) = DialogResult.OK Then
        ' Detaches the dialog from the item before it is added and saved.
        CreateForm.DataSource = Nothing
        If pc.IsReadyToSave Then
          Try
            CType(item, IClaritySaveable).SaveObject()
          Catch ex As Exception
            LogService.ShowEx(ex)
          End Try
        End If
        pc.AddItem(item)
        Dim dataSrc As Object = DataSource
        pc.SaveObject()
        ' If DataSource now refers to a different appendable collection than the one captured at
        ' the start, the item is added there as well.
        If (Not pc Is dataSrc) AndAlso TypeOf (dataSrc) Is IAppendableCollection Then
          CType(dataSrc, IAppendableCollection).AddItem(item)
        End If
        CType(item, IClaritySaveable).SaveObject()
        AfterNewItemSaved(item)
        CreateForm.DispatchPostCloseUpdates()
        WellaBexApp.MainForm.UpdateCurrentBindings()

      End If
    End Using

  End Sub

  ''' <summary>
  ''' At load no object is selected, so Delete starts disabled. Errors are swallowed so that base
  ''' OnLoad still runs.
  ''' </summary>
  Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    Try
      If Not UIUtils.IsDesignMode(Me) Then
        EnableControls(Nothing)
      End If
    Catch
    End Try
    MyBase.OnLoad(e)
  End Sub

  Protected Overridable Sub AfterNewItemSaved(ByVal item As ICslaTransition)

  End Sub

#End Region

#Region "Delete item"

  ''' <summary>
  ''' Checks permission with warnings, chooses the plural prompt when several rows are selected, and
  ''' deletes only on Yes, passing the same prompt along.
  ''' </summary>
  Protected Overridable Function Delete() As Boolean

    If Not CheckSubObjectAccess(False, SubObjectActionMode.Delete) Then Return False

    Dim askedMsg As String
    If GridEX.SelectedItems.Count > 1 Then
      askedMsg = WellaBexApp.DeleteCollectionQuestion
    Else
      askedMsg = WellaBexApp.DeleteQuestion
    End If
    Return (WellaBexApp.Show(ParentForm, askedMsg, WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) _
           AndAlso DeleteSelectedObjects(askedMsg)
  End Function

  ''' <summary>
  ''' When hosted in a DataForm, the form must validate, and its current item is saved if it is
  ''' still new. Returns False only on a validation failure.
  ''' </summary>
  Protected Overridable Function EnsureSaved() As Boolean
    If TypeOf ParentForm Is DataForm Then
      If Not TryCast(ParentForm, DataForm).ValidateData() Then Return False
      Dim csla As Object = ParentForm.BindingContext(CType(ParentForm, DataForm).DataSource).Current
      If Not (csla Is Nothing) AndAlso CType(csla, ICslaTransition).IsNew Then CType(csla, IClaritySaveable).SaveObject()
    End If
    Return True
  End Function

  ''' <summary>
  ''' A fresh instance on every read with CheckOwner off; subclasses override it to enable owner
  ''' checks.
  ''' </summary>
  Protected Overridable ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
    Get
      Dim re As New CheckObjectAccessParameters()
      re.CheckOwner = False
      Return re
    End Get
  End Property

  ''' <summary>
  ''' Delete maps to the Delete permission level, and any other mode to Create. Ownership of the
  ''' current content item is then required when owner checking is on. With silent set, refusals
  ''' return False without warnings.
  ''' </summary>
  Protected Function CheckSubObjectAccess(ByVal silent As Boolean, ByVal accessMode As SubObjectActionMode) As Boolean

    Dim level As AccessPermissionLevels
    If accessMode = SubObjectActionMode.Delete Then
      level = WellaBex.BusinessLayer.AccessPermissionLevels.Delete
    Else
      level = WellaBex.BusinessLayer.AccessPermissionLevels.Create
    End If
    If Not CheckOwnAccess(level) Then
      If Not silent Then
        If accessMode = SubObjectActionMode.Delete Then
          WellaBexApp.ShowWarning("You do not have access to delete object on this tab page")
        Else
          WellaBexApp.ShowWarning("You do not have access to create new object on this tab page")
        End If
      End If
      Return False
    End If
    If CheckObjectAccessParameters.CheckOwner _
      AndAlso Not BusinessLayer.Settings.DetectIsOwner(UIUtils.GetCurrentContentItem(Me), OwnershipMode.Edit) Then
      If Not silent Then
        WellaBexApp.ShowWarning("You do not have right to edit selected object")
      End If
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Returns the lock from the nearest DataTabsControl ancestor for this page, or Nothing; a VB
  ''' Using block on Nothing disposes nothing.
  ''' </summary>
  Private Function LockRefreshHasData() As IDisposable
    Dim p As Control = Parent
    Do While p IsNot Nothing
      Dim dtc As DataTabsControl = TryCast(p, DataTabsControl)
      If dtc IsNot Nothing Then Return dtc.LockRunHasData({Me})
      p = p.Parent
    Loop
    Return Nothing
  End Function

  ''' <summary>
  ''' The parent is saved before access is checked and the item added under the refresh lock.
  ''' Application and notify-user exceptions go through WellaBexApp.ShowEx, and others through
  ''' LogService.
  ''' </summary>
  Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
    Try
      If Not EnsureSaved() Then Exit Sub
      If CheckSubObjectAccess(False, SubObjectActionMode.AddNew) Then
        Using LockRefreshHasData()
          AddNew()
        End Using
      End If
    Catch ex As ApplicationException
      WellaBexApp.ShowEx(ex)
    Catch ex As NotifyUserException
      WellaBexApp.ShowEx(ex)
    Catch ex As Exception
      LogService.ShowEx(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Keeps one database connection open for the whole delete, inside the refresh lock.
  ''' </summary>
  Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
    Try

      Using WellaBex.BusinessLayer.ConnectionManager.LockOpenConnection()
        Using LockRefreshHasData()
          Delete()
        End Using
      End Using
    Catch ex As Exception
      LogService.ShowEx(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Errors here are only logged, never shown.
  ''' </summary>
  Private Sub GridEX_RecordsDeleted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX.RecordsDeleted
    Try
      Using LockRefreshHasData()
        WellaBexApp.MainForm.UpdateSaveButton()
      End Using
    Catch ex As Exception
      LogService.Log(ex, "")
    End Try
  End Sub

  Protected Overridable Function DeleteSelectedObjects(ByVal askedMsg As String) As Boolean 'execute Delete itself
    Return GridEXView.DeleteSelectedGridObjects(Me.GridEX, Nothing, DataSource, True, askedMsg)
  End Function

#End Region

#Region "Selection changed on DataTabPageControl"

  Public Event SelectionChanged As EventHandler
  ''' <summary>
  ''' The argument is not forwarded; subscribers read CurrentObject instead.
  ''' </summary>
  Protected Overridable Sub OnSelectionChanged(ByVal currentObj As Object)
    RaiseEvent SelectionChanged(Me, EventArgs.Empty)
  End Sub


  ''' <summary>
  ''' Only record rows yield an object; group, header or empty positions return Nothing.
  ''' </summary>
  Public Overridable ReadOnly Property CurrentObject() As Object
    Get
      Dim currentRow As Janus.Windows.GridEX.GridEXRow = GridEX.GetRow
      If Not IsNothing(currentRow) AndAlso currentRow.RowType = Janus.Windows.GridEX.RowType.Record Then
        Return currentRow.DataRow
      End If
      Return Nothing
    End Get
  End Property
  ''' <summary>
  ''' Friend because OnDataSourceChanged also calls it directly.
  ''' </summary>
  Friend Sub GridEX_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.SelectionChanged
    Try
      If Me.DesignMode Then Exit Sub
      btnExport.Enabled = (GridEX.RowCount > 0 AndAlso Not IsLoading(Me.DataSource))
      If Me._controlEnabled <> Me._setEnabled Then SetControlEnabled(_setEnabled)
      Dim myObj As Object = CurrentObject
      EnableControls(myObj)
      ' Assigning the WithEvents field unhooks the previous item's PropertyChanged and hooks the
      ' new one, so edits to the selected item refresh the bindings.
      prevNotifyChanged = TryCast(myObj, System.ComponentModel.INotifyPropertyChanged)
      OnSelectionChanged(myObj)
    Catch ex As Exception
      LogService.Log(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Cleared on Disposed so the last selected item no longer holds a handler into this control.
  ''' </summary>
  Private WithEvents prevNotifyChanged As System.ComponentModel.INotifyPropertyChanged
  Private Sub CurrentItemPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles prevNotifyChanged.PropertyChanged
    UpdateBindings()
  End Sub

  Private Sub GridEX_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.RecordUpdated
    Try
      WellaBexApp.MainForm.UpdateSaveButton()
    Catch ex As Exception
      LogService.Log(ex, "")
    End Try
  End Sub

  Private Sub DataTabPageControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    prevNotifyChanged = Nothing
  End Sub

#End Region

  Private Sub DataTabPageControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    Try
      GridEX.MoveFirst()
    Catch ex As Exception   'Do not initialize grid if no access to parent
    End Try
  End Sub

  Private Sub UpdateDeleteButton()
  End Sub

  ''' <summary>
  ''' Keeps Export enabled only while there are rows and the data is not loading.
  ''' </summary>
  Private Sub GridEX_RowCountChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX.RowCountChanged
    Try
      btnExport.Enabled = (GridEX.RowCount > 0 AndAlso Not IsLoading(Me.DataSource))
    Catch ex As Exception
      LogService.Log(ex, "")
    End Try
  End Sub

  ''' <summary>
  ''' Handles deletes started by the grid itself. On Yes the deletion goes through
  ''' DeleteSelectedObjects; on No, or on an error, the grid's own deletion is cancelled.
  ''' </summary>
  Private Sub GridEX_DeletingRecords(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridEX.DeletingRecords
    Try
      Dim question As String
      If GridEX.SelectedItems.Count > 1 Then
        question = WellaBexApp.DeleteCollectionQuestion
      Else
        question = WellaBexApp.DeleteQuestion
      End If
      'AskSure
      If WellaBexApp.Show(ParentForm, question, _
        WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
        DeleteSelectedObjects(question)
      Else
        e.Cancel = True
      End If
    Catch ex As Exception
      LogService.ShowEx(ex)
      e.Cancel = True
    End Try
  End Sub

  ''' <summary>
  ''' Stops the loading poll once the window handle is gone.
  ''' </summary>
  Protected Overrides Sub DestroyHandle()
    MyBase.DestroyHandle()
    Timer1.Stop()
  End Sub

  ''' <summary>
  ''' Re-reading the binding pushes a fresh value through the DataSource setter. Polling stops once
  ''' the applied source is no longer loading, and errors are logged while the timer keeps running.
  ''' </summary>
  Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
    Try
      Dim bind As System.Windows.Forms.Binding = DataBindings("DataSource")
      If bind IsNot Nothing Then bind.ReadValue()
      If Not IsLoading(mDataSource) Then Timer1.Stop()
    Catch ex As Exception
      LogService.Log(ex, "Unable to read data binding")
    End Try
  End Sub


  ''' <summary>
  ''' Runs once, reapplying the computed state if something changed it in between.
  ''' </summary>
  Private Sub tmrChangeEnable_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrChangeEnable.Tick
    Try
      If Me._controlEnabled <> Me._setEnabled Then SetControlEnabled(_setEnabled)
      tmrChangeEnable.Stop()
    Catch
    End Try
  End Sub

  Private Sub GridEX_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked
    Try
      Dim row As Janus.Windows.GridEX.GridEXRow = Me.GridEX.CurrentRow
      ' Hands the clicked column's cell in the current row to the overridable handler.
      If row IsNot Nothing Then OnGridLinkClicked(row.Cells(e.Column))
    Catch ex As Exception
      LogService.ShowEx(ex)
    End Try

  End Sub
  ''' <summary>
  ''' Any path that does not open an attachment, a mail or a URL ends in Edit.
  ''' </summary>
  Protected Overridable Sub OnGridLinkClicked(ByVal e As Janus.Windows.GridEX.GridEXCell)
    Dim obj As Object = e.Row.DataRow
    If obj IsNot Nothing Then
      Select Case e.Column.Key
        Case "ActivityType"
          ' The pattern removes non-word characters, pipes and underscores, so "E-mail" becomes
          ' "Email" and matches; the first attachment, if any, is opened.
          If (System.Text.RegularExpressions.Regex.Replace(CType(e.Row.Cells(e.Column).Value, String), "[\W|_]+", "")).StartsWith("Email", StringComparison.OrdinalIgnoreCase) Then
            If TypeOf (obj) Is WellaBex.BusinessLayer.IObjectAttachmentsContainer Then
              Dim attachments As WellaBex.BusinessLayer.ObjectAttachments = CType(e.Row.DataRow, WellaBex.BusinessLayer.IObjectAttachmentsContainer).GetAttachments
              If attachments.Any Then
                Dim attachment As WellaBex.BusinessLayer.ObjectAttachment = attachments.FirstOrDefault()
                If attachment IsNot Nothing Then
                  WellaBex.Application.ActionHelper.OpenAttachmentFile(attachment.AttachmentID, WellaBex.BusinessLayer.AttachmentType.VariousObject, attachment.Path, False, Me.ParentForm)
                  Exit Sub
                End If
              End If
            End If
          End If
        Case Else
          Dim currentRow = Me.GridEX.CurrentRow
          If currentRow IsNot Nothing AndAlso e.Column IsNot Nothing Then
            Dim cell As Janus.Windows.GridEX.GridEXCell = currentRow.Cells(e.Column.Key)
            If cell IsNot Nothing Then
              Dim value As Object = cell.Value
              If value IsNot Nothing Then
                Dim svalue = value.ToString().Trim()
                If Not String.IsNullOrEmpty(svalue) Then
                  ' A value containing "@" starts a mail, passing the row's ContactId or
                  ' Guid.Empty when the row is not a contact.
                  If svalue.Contains("@") Then
                    Dim contactId As Guid = If(TypeOf obj Is WellaBex.BusinessLayer.IContactObject, CType(obj, WellaBex.BusinessLayer.IContactObject).ContactId, Guid.Empty)
                    WellaBex.Application.ActionHelper.MailTo(svalue, "contact", contactId, Me.ParentForm)
                    Exit Sub
                  Else
                    Dim url As String
                    If svalue.StartsWith("http://", StringComparison.InvariantCultureIgnoreCase) OrElse
                      svalue.StartsWith("https://", StringComparison.CurrentCultureIgnoreCase) Then
                      url = svalue
                    ElseIf svalue.StartsWith("www.", StringComparison.InvariantCultureIgnoreCase) Then
                      url = "http://" & svalue
                    Else
                      url = Nothing
                    End If
                    If url IsNot Nothing Then
                      WellaBexApp.MainForm.StartShellEx(url)
                      Exit Sub
                    End If
                  End If
                End If
              End If
            End If
          End If
      End Select
    End If
    Edit()
  End Sub


  ''' <summary>
  ''' MaxRows of -1 with ExportAllRows exports every grid row; nothing is exported when the table is
  ''' empty, and the table is disposed afterwards.
  ''' </summary>
  Private Sub btnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExport.Click
    Try
      Dim export = New DataExportModule()
      export.TableName = "export"
      export.MaxRows = -1
      export.ExportAllRows = True
      Using myTable As System.Data.DataTable = export.GetXlsExportTable(New JanusGridAdapter(GridEX))
        If Not Microsoft.VisualBasic.IsNothing(myTable) AndAlso myTable.Rows.Count > 0 Then
          WellaBex.Application.ActionHelper.ExportToXls(myTable, Me.ParentForm)
        End If
      End Using
    Catch ex As Exception
      LogService.ShowEx(ex)
    End Try
  End Sub

End Class
