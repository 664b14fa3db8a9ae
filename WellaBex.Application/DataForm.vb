' Provides the shared base for record-editing dialogs. It binds controls to a data source, which
' is either a single object or a grid view's rows, and lets the user step through rows with
' Previous and Next, delete a row, and keep or undo edits with OK or Cancel. Each change of data
' source or row goes through UpdateNextPrevious, which refreshes the buttons, enables or disables
' editing, and records each editable item with the undo edit level it had on its first visit.
' OnFormClosed uses those records to end or roll back edits and to collect the objects whose views
' need updating, and DispatchPostCloseUpdates sends those updates out later. Form size and
' dock-panel layout are stored as XML files in a folder for each form type and loaded before the
' window handle exists. An optional encryption mode lists the enabled crypto keys and writes the
' chosen key through any binding on the form's CryptoKey property.
Imports DevExpress.XtraEditors.DXErrorProvider
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Csla.Core
Imports Janus.Windows.GridEX
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization

''' <summary>
''' Base class for all CRM data forms
''' </summary>
''' <remarks></remarks>
Partial Public Class DataForm
    Inherits Form
    Implements IContentControl

    ''' <summary>
    ''' Starts in Edit mode; the constructor that takes a mode calls this one first and then
    ''' replaces the mode.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mEditMode = DataFormMode.Edit

    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
    End Sub


    Protected Overrides Sub OnLayout(ByVal levent As System.Windows.Forms.LayoutEventArgs)
        MyBase.OnLayout(levent)
    End Sub

    ' Keeps the form within its MinimumSize as .NET's Form does (Mono's takes a smaller size, e.g. UsersDataForm's 400x250).
    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
        ' Each dimension is clamped separately: with a 400x250 minimum, a 500x100 request becomes
        ' 500x250.
        MyBase.SetBoundsCore(x, y, Math.Max(width, MinimumSize.Width), Math.Max(height, MinimumSize.Height), specified)
    End Sub

    ''' <summary>
    ''' Derived forms return their account combo here; the base returns Nothing, so
    ''' UpdateAccountContactComboSelectors has nothing to adjust unless this is overridden.
    ''' </summary>
    Protected Overridable ReadOnly Property AccountComboBox() As AccountsComboBox
        Get
            Return Nothing

        End Get
    End Property
    Protected Overridable ReadOnly Property ContactComboBox() As ContactsComboBox
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Adjusts the combos to the item: a contact reference shows the contact combo as a label, and
    ''' an account reference shows the account combo as a label. When the item has an account but no
    ''' contact reference, the contact list is filtered to that account. When it has a contact but
    ''' no account reference, the account combo is initialised for that contact.
    ''' </summary>
    Public Sub UpdateAccountContactComboSelectors(ByVal dependencyItem As Object)
        Dim contactCombo As ContactsComboBox = Me.ContactComboBox
        Dim accountCombo As AccountsComboBox = Me.AccountComboBox

        ' A form with neither combo has nothing to adjust.
        If accountCombo Is Nothing AndAlso contactCombo Is Nothing Then Return

        Dim objValue As Object = dependencyItem
        Dim iro As IContactRefObject = TryCast(objValue, IContactRefObject)
        Dim iao As IAccountRefObject = TryCast(objValue, IAccountRefObject)
        If iro IsNot Nothing AndAlso contactCombo IsNot Nothing Then
            contactCombo.ShowLabelOnly(Nothing)
        End If
        If iao IsNot Nothing Then
            If iro Is Nothing AndAlso contactCombo IsNot Nothing Then
                contactCombo.FilterWithAccountID(iao.AccountId)
            End If
            If accountCombo IsNot Nothing Then
                accountCombo.ShowLabelOnly(Nothing)
            End If
        End If
        ' An empty Guid means no contact is set, so the account combo is left as it is.
        If iro IsNot Nothing AndAlso iro.ContactId <> Guid.Empty Then
            If iao Is Nothing AndAlso accountCombo IsNot Nothing Then
                ' Disabled first so the combo stays disabled when InitForContactID returns False.
                accountCombo.Enabled = False
                If accountCombo.InitForContactID(iro.ContactId) Then accountCombo.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog ends with OK and the name actually differs, so the caller
    ''' knows the item was changed. The current item must implement IHasContactName, or the cast
    ''' raises an exception.
    ''' </summary>
    Public Function EditContactName() As Boolean
        Dim iObj As IHasContactName = DirectCast(Me.CurrentItem, IHasContactName)

        If Me.CurrentItem Is Nothing Then
            Return False

        End If
        Using frm As New EditContactNameForm
            frm.ContactName = iObj.ContactName
            If frm.ShowDialog(Me) = DialogResult.OK Then
                If iObj.ContactName <> frm.ContactName Then
                    iObj.ContactName = frm.ContactName
                    Return True
                End If
            End If
        End Using

        Return False
    End Function


    ''' <summary>
    ''' Forces the bottom pane closed for group edit and advanced search; for a normal item it
    ''' returns no value, so CreateHandle keeps the designer's uipBottom.Closed state.
    ''' </summary>
    Protected Overridable ReadOnly Property CloseBottomPane() As Boolean?
        Get
            If Not IsNormalItem Then
                Return True
            End If
        End Get
    End Property


    ''' <summary>
    ''' Runs before the window handle exists, so the saved size and layout apply before the first
    ''' paint. The pane choice is taken before LoadSizes, which reads it, and applied again
    ''' afterwards because loading the layout reopens every panel. In the designer nothing is
    ''' loaded, and any failure is ignored so the handle is still created.
    ''' </summary>
    Protected Overrides Sub CreateHandle()
        Try
            toCloseBottomPane = If(CloseBottomPane, uipBottom.Closed)

            If Not UIUtils.IsDevStudio Then
                LoadSizes()
                uipBottom.Closed = toCloseBottomPane
            End If

        Catch
        End Try

        MyBase.CreateHandle()
    End Sub

    ''' <summary>
    ''' Either flag makes IsNormalItem False, which skips validation, saving, visit tracking and
    ''' close-time notification.
    ''' </summary>
    Public Overridable Property IsGroupEdit() As Boolean
    Public Overridable Property IsAdvancedSearch() As Boolean
    ''' <summary>
    ''' Set in CreateHandle from CloseBottomPane or the pane's current state, and read by LoadSizes.
    ''' </summary>
    Dim toCloseBottomPane As Boolean

    ''' <summary>
    ''' Restores the saved size, or the derived form's defaults when nothing was saved. The saved
    ''' dock layout is skipped only when the bottom pane is to close and the right pane is already
    ''' closed. Otherwise a missing or unreadable layout file is ignored, and every panel is
    ''' reopened in either case.
    ''' </summary>
    Protected Sub LoadSizes()
        If Not FormSettings.Load(Me, GetSettingsFileName("formdata.xml")) Then
            ' so there is no saved one.  Restore defaults if any.
            Dim dSettings As FormSettings = GetDefaultSettings()
            If dSettings IsNot Nothing Then dSettings.Restore(Me)
        End If

        Dim bottomPaneClosed As Boolean = toCloseBottomPane AndAlso uipRight.Closed

        If Not bottomPaneClosed Then

            Try
                Using stream As FileStream = File.OpenRead(GetSettingsFileName("panelManager.xml"))
                    panelManager.LoadLayoutFile(stream)
                End Using
            Catch ex As Exception
            End Try
            For Each panel As Janus.Windows.UI.Dock.UIPanelBase In panelManager.Panels
                panel.Closed = False
            Next
        End If

    End Sub
    ''' <summary>
    ''' Derived forms can override this function to supply a default 
    ''' windows state and/or size to be used in case there are no 
    ''' user overrides saved.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetDefaultSettings() As FormSettings
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks up the manager in the form's current BindingContext; after SetView that is the grid
    ''' view's context, so the form and the grid move through the same position.
    ''' </summary>
    Protected ReadOnly Property BindingDataSourceContext() As BindingManagerBase
        Get
            If DataSource Is Nothing Then
                Return Nothing
            Else
                Return Me.BindingContext(DataSource)
            End If
        End Get

    End Property

    ''' <summary>
    ''' MyClass.New makes sure this class's own default constructor runs, including
    ''' InitializeComponent, before the read-only mode field is set.
    ''' </summary>
    Public Sub New(ByVal editMode As DataFormMode)
        MyClass.New()
        mEditMode = editMode
    End Sub

    ''' <summary>
    ''' Bindings are read before the base raises Load, so derived Load handlers see the current
    ''' values. FixLayout runs after those handlers.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' .NET binds the controls again when the form is made, after its user controls loaded their lists (Mono does not).
        UpdateBindings()
        MyBase.OnLoad(e)
        FixLayout()
    End Sub

    Private isLayoutFixed As Boolean
    ''' <summary>
    ''' The isLayoutFixed guard limits this to one run for each form instance.
    ''' </summary>
    Private Sub FixLayout()
        If isLayoutFixed Then Return
        isLayoutFixed = True
        Try
            ' A smaller minimum height is raised to 100, for example 60 becomes 100; a minimum of
            ' 150 stays as it is.
            If uipBottom.MinimumSize.Height < 100 Then uipBottom.MinimumSize = New Size(uipBottom.MinimumSize.Width, 100)

            ' New records hide the navigation buttons. Otherwise navigation is shown only if
            ' SetNavigationVisible has not been called yet, so an earlier choice made by
            ' UpdateNextPrevious is kept. The focus move is requested for the Shown handler.
            If EditMode = DataFormMode.AddNew Then
                SetNavigationVisible(False)
            Else
                If Not _setNavVisible.HasValue Then
                    uipBottom.Visible = True
                    SetNavigationVisible(True)
                End If
                mMoveFocus = True
            End If

            ' With no main form there is no visual style manager to register the top container
            ' with.
            If WellaBexApp.MainForm Is Nothing Then Exit Sub


            WellaBexApp.MainForm.VisualStyleManager.AddControl(uipTopContainer, True)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' In Edit mode focus goes to OK; in other modes it goes to the control chosen by
    ''' GetControlToFocus. The request stays pending when no control is returned.
    ''' </summary>
    Private Sub DataForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Mono validates the focused field once more while showing the form; .NET validates no field before the
            ' user leaves it, so no mark is left from showing.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf errorProvider.Clear))
            If mMoveFocus Then
                Dim cOK As Control
                If mEditMode = DataFormMode.Edit Then
                    cOK = btnOK
                Else
                    cOK = Me.GetControlToFocus()
                End If
                If cOK IsNot Nothing Then
                    cOK.Focus()
                    mMoveFocus = False
                End If
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Tries the base call up to six times: each failure adds 1 to i, and the loop stops once i
    ''' reaches 6. Only the first and the last failure are logged, and no exception leaves this
    ''' method.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        Dim i As Integer = 0
        Do
            Try
                MyBase.SetVisibleCore(value)
            Catch ex As Exception
                If i = 0 Then GCF.LogService.Log(ex, "first fault")
                i += 1
                If i > 5 Then
                    GCF.LogService.Log(ex, "final retry")
                    Exit Do
                End If
                Continue Do
            End Try
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Derived forms choose the control that gets focus when the form is shown outside Edit mode;
    ''' Nothing leaves focus where it is.
    ''' </summary>
    Protected Overridable Function GetControlToFocus() As Control
        Return Nothing
    End Function

    ''' <summary>
    ''' Assigned only in the constructors.
    ''' </summary>
    Private ReadOnly mEditMode As DataFormMode
    Public ReadOnly Property EditMode() As DataFormMode
        Get
            Return mEditMode
        End Get
    End Property

    ''' <summary>
    ''' Set by FixLayout for forms not in AddNew mode, or through MoveFocus, and cleared by the
    ''' Shown handler once a control has been focused.
    ''' </summary>
    Private mMoveFocus As Boolean = False

    <System.ComponentModel.Browsable(False), System.ComponentModel.Bindable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Friend Property MoveFocus() As Boolean
        Get
            Return mMoveFocus
        End Get
        Set(ByVal value As Boolean)
            mMoveFocus = value
        End Set
    End Property


    Dim mDataSource As Object

    ''' <summary>
    ''' Declared WithEvents so that reassigning it in the DataSource setter moves the CurrentChanged
    ''' handler to the new manager.
    ''' </summary>
    Private WithEvents currentBindingContext As BindingManagerBase

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As Object
        Get
            Return mDataSource
        End Get
        Set(ByVal value As Object)
            ' Assigning the same instance again is ignored, so bindings are not rebuilt.
            If mDataSource IsNot value Then
                Dim im As IManageableObject = TryCast(value, IManageableObject)
                If im IsNot Nothing Then
                    ' let the immediate binding working for all parent/detail views
                    im.IsInteractive = True
                End If
                mDataSource = value
                currentBindingContext = Me.BindingDataSourceContext
                ' Stays Nothing for sources that do not raise PropertyChanged, such as plain
                ' lists, so the handler below only follows single objects.
                boundObject = TryCast(value, INotifyPropertyChanged)
                OnDataSourceChanged()
            End If
        End Set
    End Property

    ' .NET's bindings to a single object follow its PropertyChanged (a new sale's totals as its lines change, an edited
    ' record's fields as Cancel undoes it, before Mono's close validates them back into it); Mono's do not.
    Private WithEvents boundObject As INotifyPropertyChanged
    ''' <summary>
    ''' Re-reads each binding whose field changed, or every binding when the property name is empty,
    ''' which signals that all properties changed. Only bindings already switched to
    ''' OnPropertyChanged are touched, so bindings still waiting in addedBindings are not read
    ''' early. The disposed check covers objects that outlive the form.
    ''' </summary>
    Private Sub boundObject_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles boundObject.PropertyChanged
        If IsDisposed Then Return
        For Each b As Binding In BindingDataSourceContext.Bindings
            If b.ControlUpdateMode = ControlUpdateMode.OnPropertyChanged AndAlso (String.IsNullOrEmpty(e.PropertyName) OrElse e.PropertyName = b.BindingMemberInfo.BindingField) Then b.ReadValue()
        Next
    End Sub


    ''' <summary>
    ''' When set, each editable visited object that implements IUiBindObject is registered with it
    ''' once, on its first visit.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public UIBindHost As IUiBindHost

    ''' <summary>
    ''' Holds one entry for each distinct object, compared by reference, with the undo edit level it
    ''' had on its first visit; Cancel and closing roll back to that level.
    ''' </summary>
    Private _visitedObjects As New List(Of VisitedObject)
    Public Class VisitedObject
        Public CoreObject As Object
        Public EditLevel As Integer?
        Public Property CanEdit() As Boolean
    End Class
    Private _MarkWithEditContext As Boolean
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Property MarkWithEditContext() As Boolean
        Get
            Return Me._MarkWithEditContext
        End Get
        Set(ByVal value As Boolean)
            Me._MarkWithEditContext = value
        End Set
    End Property

    ''' <summary>
    ''' Called for normal items on every data-source or row change. BeginEdit runs on every visit,
    ''' but the entry, the registration and the edit level are recorded only on the first visit.
    ''' That level is read after BeginEdit, so it includes that call. Errors are logged and
    ''' swallowed so navigation continues.
    ''' </summary>
    Private Sub TrackVisitedObject(ByVal canEdit As Boolean)
        Try

            Dim obj As Object = Me.CurrentItem
            If obj IsNot Nothing Then
                If Me._gridview IsNot Nothing Then
                    Me._gridview.EnsureLoadInSync(obj)
                End If
                If canEdit Then
                    If TypeOf obj Is IEditableObject Then
                        DirectCast(obj, IEditableObject).BeginEdit()
                    End If
                    Dim vo As VisitedObject = Me._visitedObjects.FirstOrDefault(Function(v) v.CoreObject Is obj)
                    If vo Is Nothing Then
                        vo = New VisitedObject()
                        vo.CoreObject = obj
                        vo.CanEdit = canEdit
                        If UIBindHost IsNot Nothing Then
                            Dim iobj As IUiBindObject = TryCast(obj, IUiBindObject)
                            If iobj IsNot Nothing Then
                                UIBindHost.Register(iobj)
                            End If
                        End If
                        If TypeOf obj Is IUndoableObject Then
                            vo.EditLevel = DirectCast(obj, IUndoableObject).EditLevel
                        End If

                        _visitedObjects.Add(vo)
                    End If
                End If
            End If
        Catch ex As Exception
            GCF.LogService.Log(ex, "DataForm:TrackVisitedObject")
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes the buttons and tracking first; then the derived form adds its bindings in
    ''' OnDataSourceChangedInner; then those bindings are switched on and read together, and
    ''' CurrentItemChanged is raised.
    ''' </summary>
    Protected Sub OnDataSourceChanged()
        UpdateNextPrevious()
        OnDataSourceChangedInner()
        ' The controls show their values once all bindings are added (as .NET pushes them when the controls are made;
        ' Mono pushed each on adding, before the others were there).
        For Each b As Binding In addedBindings
            b.ControlUpdateMode = ControlUpdateMode.OnPropertyChanged
            b.ReadValue()
        Next
        ' Cleared so the next data-source change does not touch bindings made for the old source.
        addedBindings.Clear()

        RaiseEvent CurrentItemChanged(Me, EventArgs.Empty)
    End Sub
    Protected Overridable Sub OnDataSourceChangedInner()
    End Sub


    Private ReadOnly addedBindings As New List(Of Binding)

    ''' <summary>
    ''' Clears every existing binding on the control, so this method leaves one binding for each
    ''' control. Without a data source the control is left unbound and Nothing is returned. The new
    ''' binding does not push values until OnDataSourceChanged switches it on.
    ''' </summary>
    Protected Function AddBinding(ByVal control As Control, ByVal propertyName As String, ByVal dataMember As String) As Binding

        control.DataBindings.Clear()
        If IsNothing(mDataSource) Then
            Return Nothing
        End If
        Dim b As New Binding(propertyName, mDataSource, dataMember) With {.ControlUpdateMode = ControlUpdateMode.Never}
        control.DataBindings.Add(b)
        addedBindings.Add(b)
        ' An empty data member binds the whole object, so the control is prevented from writing
        ' back into it.
        If String.IsNullOrEmpty(dataMember) Then
            b.DataSourceUpdateMode = DataSourceUpdateMode.Never
        End If
        b.FormattingEnabled = True
        Return b
    End Function


    ''' <summary>
    ''' Keeps the control's existing bindings and adds one that is active at once, outside the
    ''' deferred list. With no data source the control is disabled, and this method never re-enables
    ''' it.
    ''' </summary>
    Protected Sub AddBindingNotClear(ByVal control As Control, ByVal propertyName As String, ByVal dataMember As String)
        If IsNothing(mDataSource) Then
            control.Enabled = False
        Else
            control.DataBindings.Add(propertyName, mDataSource, dataMember)
        End If
    End Sub

    ''' <summary>
    ''' Re-reads every binding on the data source's manager, whatever its update mode.
    ''' </summary>
    Public Overridable Sub UpdateBindings()

        If Me.BindingDataSourceContext IsNot Nothing Then
            For Each b As Binding In Me.BindingDataSourceContext.Bindings
                b.ReadValue()
            Next
        End If
    End Sub
    Dim mReferencedGridEX As GridEX
    ''' <summary>
    ''' Setting the grid recomputes the navigation buttons; with no grid, navigation is hidden
    ''' whenever a data source is present.
    ''' </summary>
    Public Property GridEX() As GridEX
        Get
            Return mReferencedGridEX
        End Get
        Set(ByVal value As GridEX)
            mReferencedGridEX = value
            UpdateNextPrevious()
        End Set
    End Property

    Private _gridview As GridEXView
    ''' <summary>
    ''' The grid's binding context is adopted first so the DataSource setter finds the grid's
    ''' manager. The grid and view are stored before DataSource so that the refresh it triggers
    ''' reads the grid's row and count and can sync the view.
    ''' </summary>
    Public Sub SetView(ByVal view As GridEXView)
        If view Is Nothing Then
            ResetView()
        Else
            Me.BindingContext = view.BindingContext

            Me.GridEX = view.GridEX
            Me._gridview = view


            Me.DataSource = view.DataSource
        End If
    End Sub
    Public Sub ResetView()
        Me.DataSource = Nothing
        Me.BindingContext = Nothing
        Me.GridEX = Nothing
        Me._gridview = Nothing
    End Sub
    ''' <summary>
    ''' Binds only the view's current-item data, and leaves the binding context and grid as they
    ''' are.
    ''' </summary>
    Public Sub SetView(ByVal view As ContentViewControl)
        If view Is Nothing Then
            ResetView()
        Else
            Me.DataSource = view.CurrentItemDataSet
        End If
    End Sub
    Dim anyValidated As Boolean

    ''' <summary>
    ''' Group edit and advanced search skip ValidateData and always count as valid.
    ''' </summary>
    Private Function IsValidated() As Boolean
        If Not IsNormalItem OrElse ValidateData() Then
            anyValidated = True
            Return True
        End If
        Return False
    End Function

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Try
            MoveCurrent(-1)
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Public ReadOnly Property IsNormalItem() As Boolean
        Get
            Return Not IsAdvancedSearch AndAlso Not IsGroupEdit
        End Get
    End Property
    ''' <summary>
    ''' Saves only normal items that implement IClaritySaveable. If the item also implements
    ''' ICslaTransition it is saved only when dirty; otherwise it is saved every time.
    ''' </summary>
    Private Sub UpdateIfDirty()
        If Not IsNormalItem Then Return
        Dim iSave As IClaritySaveable = TryCast(Me.CurrentItem, IClaritySaveable)
        If iSave Is Nothing Then Return
        Dim trans As ICslaTransition = TryCast(iSave, ICslaTransition)
        If trans IsNot Nothing AndAlso Not trans.IsDirty Then Return
        iSave.SaveObject()
    End Sub
    ''' <summary>
    ''' Validates and saves before moving, then clamps the target into 0..count-1. With 10 records
    ''' at row 9 and delta +1, the result is Min(9, 10), so the row stays 9. A grid row of -1 means
    ''' nothing is selected, so the grid is not moved. Invalid data leaves the position unchanged.
    ''' </summary>
    Private Sub MoveCurrent(ByVal delta As Integer)
        If IsValidated() Then
            UpdateIfDirty()
            If Me.GridEX IsNot Nothing Then
                If Me.GridEX.Row >= 0 Then
                    Me.GridEX.Row = Math.Min(Me.GridEX.RecordCount - 1, Math.Max(0, Me.GridEX.Row + delta))
                End If
            Else
                Dim bm As BindingManagerBase = Me.BindingContext(DataSource)
                If bm IsNot Nothing Then
                    bm.Position = Math.Min(bm.Count - 1, Math.Max(0, bm.Position + delta))
                End If
            End If
            UpdateNextPrevious()
        End If
    End Sub


    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            MoveCurrent(1)
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives no permission when there is no current item or it cannot be read; otherwise
    ''' Settings.OkToDelete decides.
    ''' </summary>
    Protected Overridable Function IsOkToDelete() As Boolean
        Dim item As Object
        Try
            item = Me.CurrentItem
        Catch
            item = Nothing
        End Try

        If item Is Nothing Then Return False

        Return Settings.OkToDelete(item)
    End Function

    ''' <summary>
    ''' After a successful delete the form closes with Cancel. If the delete helper returns False,
    ''' the form stays open with no message.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            If IsOkToDelete() Then
                If GridEXView.DeleteSelectedGridObjects(Me.GridEX, Nothing, Me.DataSource, False, Nothing) Then
                    anyValidated = True
                    UpdateNextPrevious()
                    ' The modal form ends on its result, which Close sets on .NET; Mono's Close validates the form's
                    ' controls first and, when one refuses (as after this delete), leaves the form open.
                    Me.DialogResult = DialogResult.Cancel
                    Me.Close()
                End If
            Else
                WellaBexApp.Show(Me, "You have no permission to delete this object", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the form's own data controls on or off; each data form overrides it for its controls.
    ''' </summary>
    Protected Overridable Sub UpdateEditable(ByVal isEditable As Boolean)
    End Sub

    ''' <summary>
    ''' Defaults to editable; the result sets the control state through UpdateEditable and decides
    ''' whether TrackVisitedObject begins an edit.
    ''' </summary>
    Protected Overridable Function CanEditCurrentItem() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Without a data source, only the error marks are cleared. Group edit and advanced search stay
    ''' editable without tracking or audit info. Navigation is hidden when there is no grid or in
    ''' advanced search. With a single record both arrows are off. A row of -1 also turns off Delete
    ''' and editing. Otherwise, with 5 records, row 0 enables only Next and row 4 enables only
    ''' Previous.
    ''' </summary>
    Friend Sub UpdateNextPrevious()
        If Me.DataSource IsNot Nothing Then
            If IsAdvancedSearch OrElse IsGroupEdit Then
                UpdateEditable(True)

            Else


                Dim canEdit As Boolean = CanEditCurrentItem()
                UpdateEditable(canEdit)
                TrackVisitedObject(canEdit)
                ShowAuditInfo()

            End If
            CanDelete = IsOkToDelete()

            If GridEX Is Nothing OrElse IsAdvancedSearch Then
                SetNavigationVisible(False)
            Else
                If Me.GridEX.RecordCount = 1 Then
                    CanPrevious = False
                    CanNext = False
                ElseIf Me.GridEX.Row < 0 Then
                    CanPrevious = False
                    CanNext = False
                    CanDelete = False
                    UpdateEditable(False)
                Else
                    CanNext = Me.GridEX.Row < Me.GridEX.RecordCount - 1
                    CanPrevious = Me.GridEX.Row > 0
                End If
            End If
        End If
        ' Cleared after each change so marks left from the previous item do not show on the new
        ' one.
        errorProvider.Clear()


    End Sub
    ''' <summary>
    ''' Sets a control's mark on the same provider that UpdateNextPrevious clears on each change.
    ''' </summary>
    Sub ValidationSet(ByVal c As Control, ByVal errMsg As String)

        errorProvider.SetError(c, errMsg)
    End Sub

    ''' <summary>
    ''' Stays Nothing until SetNavigationVisible runs; FixLayout reads that to avoid overriding an
    ''' earlier choice.
    ''' </summary>
    Dim _setNavVisible As Boolean?

    Friend Sub SetNavigationVisible(ByVal visible As Boolean)
        _setNavVisible = visible
        btnDelete.Visible = visible
        btnNext.Visible = visible
        btnPrevious.Visible = visible
        ' Shown by the crypto check alone, whatever the visible argument is.
        btnEncrypt.Visible = CanEnterInCryptoMode()
    End Sub

    ''' <summary>
    ''' This function checks SupportsCryptoKeys to verify we have some crypto in this data form and if encryption is enabled
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CanEnterInCryptoMode() As Boolean
        ' OrElse means the user's keys are only looked up when the form supports crypto keys.
        If Not Me.SupportsCryptoKeys OrElse Not BizUtils.CryptoFactory().HasKeysForUser(ConnectionManager.UserId) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' False by default, so the encrypt button stays hidden unless a derived form overrides this.
    ''' </summary>
    Protected Overridable ReadOnly Property SupportsCryptoKeys() As Boolean
        Get
            Return False
        End Get

    End Property
    ''' <summary>
    ''' These properties read and write the button's Enabled state directly, with nothing stored
    ''' separately.
    ''' </summary>
    Public Property CanPrevious() As Boolean
        Get
            Return btnPrevious.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnPrevious.Enabled = value
        End Set
    End Property
    Public Property CanNext() As Boolean
        Get
            Return btnNext.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnNext.Enabled = value
        End Set
    End Property
    Public Property CanDelete() As Boolean
        Get
            Return btnDelete.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnDelete.Enabled = value
        End Set
    End Property


    ''' <summary>
    ''' Invalid data leaves DialogResult unset, so the form stays open. A failed save still sets OK
    ''' through Finally, and the exception then reaches the outer handler, which shows it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            If IsValidated() Then
                Try
                    UpdateIfDirty()
                Finally
                    ' Only valid data closes the form: Mono closes a modal form as soon as DialogResult is set.
                    Me.DialogResult = DialogResult.OK
                End Try

            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub
    Dim cancelingObject As Object
    ''' <summary>
    ''' Returns True only while another object is being cancelled. For example, during the cancel of
    ''' A, A gives False and B gives True; outside a cancel every object gives False.
    ''' </summary>
    Public Function SkipGridRefresh(ByVal obj As Object) As Boolean
        If cancelingObject Is Nothing Then
            Return False
        End If
        Return cancelingObject IsNot obj
    End Function

    ''' <summary>
    ''' Skips items that implement ICslaTransition and are not dirty. Other items get CancelEdit
    ''' and, if undoable, are rolled back to the level recorded on their first visit; an item that
    ''' was never visited goes back to level 0. Rollback happens only when the recorded level is
    ''' lower: a recorded 1 against a current 3 undoes to 1, while 2 against 2 does nothing.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Dim obj As Object
        Try

            Me.Close()
            obj = Me.CurrentItem
            cancelingObject = obj


            If obj IsNot Nothing Then
                Dim processed As Boolean = False
                Try
                    If TypeOf obj Is ICslaTransition Then
                        processed = Not DirectCast(obj, ICslaTransition).IsDirty
                    End If
                Catch
                End Try

                If Not processed Then
                    If TypeOf obj Is IEditableObject Then
                        DirectCast(obj, IEditableObject).CancelEdit()
                    End If
                    If TypeOf obj Is IUndoableObject Then
                        Dim iu As IUndoableObject = DirectCast(obj, IUndoableObject)
                        Dim el As Integer
                        Dim vstd As DataForm.VisitedObject = Me._visitedObjects.FirstOrDefault(Function(vx) vx.CoreObject Is obj)
                        If vstd Is Nothing Then
                            el = 0
                        Else
                            el = vstd.EditLevel.GetValueOrDefault()
                        End If

                        If el < iu.EditLevel Then
                            iu.UndoChanges(el, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "There was an error while undoing change. Undo failed")
        Finally
            ' Always reset, so SkipGridRefresh returns False again after a failed undo.
            cancelingObject = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Override to check the form's data; it is called before moving or accepting a normal item,
    ''' and False blocks both.
    ''' </summary>
    Public Overridable Function ValidateData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Objects whose views need updating after close; Nothing means none.
    ''' </summary>
    Private objectsToNotify As IEnumerable(Of Object)
    ''' <summary>
    ''' Update mode for each object, taken at close so that dispatch uses the state the object had
    ''' then.
    ''' </summary>
    Private objectsToNotifyStates As New Dictionary(Of Object, BusinessLayer.ObjectUpdateMode)
    ''' <summary>
    ''' With OK, every visited edit is ended and every visited object is to be notified, except a
    ''' single existing BusinessBase that is unchanged. Otherwise, a new record in AddNew mode is
    ''' dropped without notice. Each other visited object is checked and either rolled back or
    ''' skipped. Any object still left to notify turns the result into OK.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        If Not IsNormalItem() Then Return
        If DialogResult = DialogResult.OK Then
            ' OK keeps this form's edits: the edit level its BeginEdit opened ends here, so a later
            ' form's cancel cannot undo the object past what was saved.
            For Each v As VisitedObject In _visitedObjects
                If TypeOf v.CoreObject Is IEditableObject Then DirectCast(v.CoreObject, IEditableObject).EndEdit()
            Next
            objectsToNotify = _visitedObjects.Select(Function(v) v.CoreObject)
            If _visitedObjects.Count = 1 Then
                Dim bizObj As Object = _visitedObjects(0).CoreObject
                If TypeOf bizObj Is CSLA.Core.BusinessBase Then
                    Dim boObj As CSLA.Core.BusinessBase = DirectCast(bizObj, CSLA.Core.BusinessBase)
                    If Not boObj.IsDirty AndAlso Not boObj.IsNew Then
                        objectsToNotify = Nothing
                    End If
                End If
            End If
        Else
            ' A single new object added by this form and then discarded needs no view update.
            If mEditMode = DataFormMode.AddNew AndAlso _visitedObjects.Count = 1 AndAlso TypeOf _visitedObjects(0).CoreObject Is CSLA.Core.BusinessBase AndAlso DirectCast(_visitedObjects(0).CoreObject, CSLA.Core.BusinessBase).IsNew Then
                objectsToNotify = Nothing
            Else
                Dim toNotify As New List(Of Object)
                objectsToNotify = toNotify
                For Each v As VisitedObject In _visitedObjects
                    Dim pv As Object = v.CoreObject
                    Dim proceed As Boolean = True

                    If TypeOf pv Is IEditableBusinessObject Then
                        Dim iEdit As IEditableBusinessObject = DirectCast(pv, IEditableBusinessObject)
                        ' Dirty existing objects, and dirty new objects that are valid, are rolled
                        ' back. Clean objects and invalid new ones are neither rolled back nor
                        ' notified.
                        If iEdit.IsDirty AndAlso (Not iEdit.IsNew OrElse iEdit.IsValid) Then
                            If TypeOf pv Is IEditableObject Then
                                cancelingObject = pv
                                Try
                                    DirectCast(pv, IEditableObject).CancelEdit()
                                    ' If CancelEdit alone made the object clean, nothing changed
                                    ' and it is not notified. If it is still dirty above the
                                    ' recorded level, it is undone down to that level and checked
                                    ' again.
                                    If Not iEdit.IsDirty Then
                                        proceed = False
                                    ElseIf iEdit.EditLevel > v.EditLevel.GetValueOrDefault() Then
                                        iEdit.UndoChanges(v.EditLevel.GetValueOrDefault(), False)
                                        If Not iEdit.IsDirty Then proceed = False
                                    End If

                                Catch ex As Exception
                                    GCF.LogService.Log(ex, "DataForm:OnFormClosed::CancelEdit")
                                Finally
                                    cancelingObject = Nothing
                                End Try

                            End If
                        Else
                            proceed = False
                        End If
                    End If

                    If proceed Then
                        ' The cache is invalidated even without a grid; the object is queued for
                        ' view updates only when a grid exists.
                        GlobalCache.InvalidateCache(pv, GetObjectNotifyState(pv))
                        If Me.GridEX IsNot Nothing Then
                            toNotify.Add(pv)
                        End If
                    End If
                Next
                If objectsToNotify.Any Then Me.DialogResult = DialogResult.OK
            End If

        End If
        ' The states are taken only for a result of OK, which includes the case set just above.
        If objectsToNotify IsNot Nothing AndAlso DialogResult = DialogResult.OK Then
            objectsToNotifyStates.Clear()
            For Each o As Object In objectsToNotify
                objectsToNotifyStates(o) = GetObjectNotifyState(o)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Gives Create for new editable business objects; any other object gets the enum's zero value.
    ''' </summary>
    Private Shared Function GetObjectNotifyState(ByVal obj As Object) As ObjectUpdateMode
        If TypeOf obj Is IEditableBusinessObject AndAlso DirectCast(obj, IEditableBusinessObject).IsNew Then Return BusinessLayer.ObjectUpdateMode.Create
        Return 0
    End Function

    ''' <summary>
    ''' Call after the form has closed. Each object goes through the root folder's update cascade
    ''' using the state saved at close, or a fresh one if none was saved. Both collections are
    ''' cleared, so a second call does nothing.
    ''' </summary>
    Public Sub DispatchPostCloseUpdates()
        If objectsToNotify IsNot Nothing Then
            For Each item As Object In objectsToNotify
                Dim mode As ObjectUpdateMode
                If objectsToNotifyStates.ContainsKey(item) Then
                    mode = objectsToNotifyStates(item)
                Else
                    mode = GetObjectNotifyState(item)
                End If

                WellaBexApp.RootFolder.DispatchUpdateViewCascade(item, mode, Me)
            Next
            objectsToNotify = Nothing
        End If
        objectsToNotifyStates.Clear()
    End Sub

    Public Property OkButtonText() As String
        Get
            Return btnOK.Text
        End Get
        Set(ByVal value As String)
            btnOK.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Returning a string ties the saved settings to it; when the string changes, the settings
    ''' folder is emptied on the next access.
    ''' </summary>
    Protected Overridable ReadOnly Property FormLayoutRevision() As String
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Builds RootLocalFolder\FormSettings\&lt;full type name&gt; and creates it if missing. With a
    ''' revision set, a missing or different "revision" file deletes every file in the folder, the
    ''' revision file included, and then writes the new value. This can happen on any call,
    ''' including one that only saves.
    ''' </summary>
    Private Function GetSettingsFileName(ByVal fn As String) As String
        Dim path As String = IO.Path.Combine(WellaBex.BusinessLayer.BizUtils.RootLocalFolder, IO.Path.Combine("FormSettings", Me.GetType().FullName))
        If Not IO.Directory.Exists(path) Then
            IO.Directory.CreateDirectory(path)
        End If

        If Me.FormLayoutRevision IsNot Nothing Then
            Dim rfn As String = IO.Path.Combine(path, "revision")
            If Not IO.File.Exists(rfn) OrElse IO.File.ReadAllText(rfn) <> Me.FormLayoutRevision Then
                For Each r As String In IO.Directory.GetFiles(path)
                    IO.File.Delete(r)
                Next
                IO.File.WriteAllText(rfn, Me.FormLayoutRevision)
            End If
        End If

        Return IO.Path.Combine(path, fn)

    End Function
    ''' <summary>
    ''' False stops saving on resize and on layout change; closing still saves the panel layout.
    ''' </summary>
    Private _saveSize As Boolean = True
    Public Overridable Property SaveSize() As Boolean
        Get
            Return _saveSize
        End Get
        Set(ByVal value As Boolean)
            _saveSize = value
        End Set
    End Property
    Private Sub panelManager_CurrentLayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelManager.CurrentLayoutChanged
        Try
            If SaveSize Then SavePanelManager()
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the layout file; failures are ignored.
    ''' </summary>
    Private Sub SavePanelManager()
        Try
            Using stream As FileStream = File.Create(GetSettingsFileName("panelManager.xml"))
                panelManager.SaveLayoutFile(stream, Janus.Windows.UI.Dock.PersistMode.PanelLayout)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DataForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Try
            If Not SaveSize Then Return
            FormSettings.Save(Me, GetSettingsFileName("formdata.xml"))
            SavePanelManager()
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub


    ''' <summary>
    ''' Saves the panel layout on every close, whatever SaveSize is set to.
    ''' </summary>
    Private Sub DataForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SavePanelManager()
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Gets the service from GCF and adds it to components, creating the container if needed.
    ''' Advanced mode mirrors the group-edit and search flags. Init takes ObjectTypeID, which
    ''' depends on the current item, so without a data source it receives an empty Guid.
    ''' </summary>
    Protected Sub CreateValidationService(Of T As Class)(ByRef validationService As UiValidationService(Of T))
        GCF.GetService(validationService)

        If components Is Nothing Then components = New Container
        components.Add(validationService)
        validationService.ErrorProvider = New UiErrorProviderInBox(errorProvider)
        validationService.ValidationParameters.IsAdvancedMode = Me.IsAdvancedSearch OrElse Me.IsGroupEdit

        validationService.Init(Me.ObjectTypeID, Me)


    End Sub
    ''' <summary>
    ''' Gives an empty Guid when there is no current item or it does not implement IObjectMoniker.
    ''' </summary>
    Public Overridable ReadOnly Property ObjectTypeID() As ObjectTypeID
        Get
            Dim iMon As IObjectMoniker = TryCast(Me.CurrentItem, IObjectMoniker)
            If iMon Is Nothing Then Return Guid.Empty
            Return iMon.ObjectTypeId
        End Get
    End Property

    ''' <summary>
    ''' Gives Nothing when there is no manager or the position is out of range, for example -1 on an
    ''' empty list. Read errors are shown and also give Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property CurrentItem() As Object Implements IContentControl.CurrentItem
        Get
            Try
                Dim b As BindingManagerBase = Me.BindingDataSourceContext
                If b Is Nothing OrElse b.Position < 0 OrElse b.Position >= b.Count Then Return Nothing
                Return b.Current
            Catch ex As Exception
                GCF.LogService.ShowEx(ex, "DataForm::CurrentItem")
            End Try
            Return Nothing
        End Get
    End Property

    Private firstVisible As Boolean

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        Dim suspender As IDisposable = Nothing
        Using suspender
            MyBase.OnVisibleChanged(e)
        End Using

    End Sub
    Dim _encryptMode As Boolean

    ''' <summary>
    ''' Forced off when no crypto keys are available; the key combo's visibility and the audit
    ''' labels follow the result.
    ''' </summary>
    Private Sub SetEncryptMode(ByVal value As Boolean)
        Dim availableKeys As CryptoKeyCollection = GlobalCache.Instance.GetAvailableCryptoKeys()
        If availableKeys Is Nothing OrElse availableKeys.IsEmpty Then
            value = False
        End If

        _encryptMode = value
        cbxEncryptionKey.Visible = EncryptMode
        ShowAuditInfo()

    End Sub

    ''' <summary>
    ''' Audit labels appear only for dates that pass IsValidCrmDate, formatted with the general
    ''' short date and time of the current culture. Encrypt mode, or an item without audit info,
    ''' hides all four labels.
    ''' </summary>
    Private Sub ShowAuditInfo()
        Dim a As IHasAuditInfo = If(_encryptMode, Nothing, TryCast(Me.CurrentItem, IHasAuditInfo))
        Dim clt As Date?
        Dim lastEdit As Date?
        If a Is Nothing Then
            clt = Nothing
            lastEdit = Nothing
        Else
            clt = ValidDate(a.CreationDate)
            lastEdit = ValidDate(a.LastEditDate)
        End If

        If clt.HasValue Then
            lblCreationData.Text = clt.Value.ToString("g")
            lblCreationData.Visible = True
            lblCreationTitle.Visible = True
        Else
            lblCreationData.Visible = False
            lblCreationTitle.Visible = False
        End If
        If lastEdit.HasValue Then
            lblLastEditData.Visible = True
            lblLastEditData.Text = lastEdit.Value.ToString("g")
            lblLastEditTitle.Visible = True
        Else
            lblLastEditData.Visible = False
            lblLastEditTitle.Visible = False
        End If

    End Sub

    Private Shared Function ValidDate(ByVal d As Date) As Date?
        If BizUtils.IsValidCrmDate(d) Then Return d
        Return Nothing

    End Function
    ''' <summary>
    ''' Turning the mode on rebuilds the combo: a "No Encryption" entry with no key comes first,
    ''' then the enabled keys sorted by name. If only that first entry remains, the mode is switched
    ''' off again. The key binding is written in every case.
    ''' </summary>
    Protected Property EncryptMode() As Boolean
        Get
            Return _encryptMode
        End Get
        Set(ByVal value As Boolean)

            SetEncryptMode(value)
            If EncryptMode Then
                cbxEncryptionKey.Items.Clear()
                cbxEncryptionKey.Items.Add("No Encryption", Nothing)
                Dim availableKeys As CryptoKeyCollection = GlobalCache.Instance.GetAvailableCryptoKeys()
                If availableKeys IsNot Nothing AndAlso availableKeys.Keys IsNot Nothing Then
                    For Each key As CryptoKeyInfo In availableKeys.Keys.Where(Function(x) x.Enabled).OrderBy(Function(x) x.Name)
                        cbxEncryptionKey.Items.Add(key.Name, key)
                    Next
                End If
                If cbxEncryptionKey.Items.Count = 1 Then
                    SetEncryptMode(False)
                End If

            End If
            RaiseCryptoKeyChanged()

        End Set
    End Property

    ''' <summary>
    ''' Gives the selected key, or Nothing outside encrypt mode or while the "No Encryption" entry
    ''' is selected, because that entry's value is not a key.
    ''' </summary>
    Public Property CryptoKey() As CryptoKeyInfo

        Get
            If EncryptMode Then
                Dim selItem As Janus.Windows.EditControls.UIComboBoxItem = cbxEncryptionKey.SelectedItem
                If selItem IsNot Nothing Then
                    Return TryCast(selItem.Value, CryptoKeyInfo)
                End If
            End If
            Return Nothing
        End Get
        Set(ByVal value As CryptoKeyInfo)
            Dim old As CryptoKeyInfo = CryptoKey
            ' A missing or empty key selects the first entry, which in encrypt mode is "No
            ' Encryption"; outside encrypt mode nothing changes.
            If value Is Nothing OrElse value.IsEmpty Then
                If EncryptMode Then
                    If cbxEncryptionKey.Items.Count > 0 Then
                        cbxEncryptionKey.SelectedIndex = 0

                    Else
                        EncryptMode = False
                    End If
                End If
            Else
                ' A real key enters encrypt mode if the user is allowed, then selects the combo
                ' entry whose Id matches. If no entry matches, the selection stays as it was.
                If Not EncryptMode Then
                    If CanEnterInCryptoMode() Then EncryptMode = True
                End If
                If EncryptMode Then
                    For i As Integer = 0 To cbxEncryptionKey.Items.Count - 1
                        Dim ke As CryptoKeyInfo = TryCast(cbxEncryptionKey.Items(i).Value, CryptoKeyInfo)
                        If ke IsNot Nothing AndAlso ke.Id = value.Id Then
                            cbxEncryptionKey.SelectedIndex = i
                            Exit For
                        End If
                    Next

                End If
            End If
            ' The binding is written only when the key Id really changed; a missing Id compares as
            ' its default value.
            If BizUtils.GetId(old).GetValueOrDefault() <> BizUtils.GetId(value).GetValueOrDefault() Then RaiseCryptoKeyChanged()
        End Set
    End Property

    Private Sub btnEncrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEncrypt.Click
        Try
            EncryptMode = Not EncryptMode
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try

    End Sub
    ''' <summary>
    ''' Writes CryptoKey into the data source through any of the form's own bindings on that
    ''' property.
    ''' </summary>
    Private Sub RaiseCryptoKeyChanged()
        For Each b As Binding In Me.DataBindings

            If b.PropertyName = "CryptoKey" Then
                b.WriteValue()

            End If
        Next
    End Sub
    Private Sub cbxEncryptionKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxEncryptionKey.SelectedIndexChanged
        Try
            RaiseCryptoKeyChanged()
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    Public Sub ResumeDataBinding() Implements IContentControl.ResumeDataBinding

    End Sub

    Public Sub SuspendDataBinding() Implements IContentControl.SuspendDataBinding

    End Sub

    Dim lastCurrentItem As Object
    ''' <summary>
    ''' Acts only when a different object becomes current, then refreshes the audit labels and
    ''' raises CurrentItemChanged.
    ''' </summary>
    Private Sub currentBindingContext_CurrentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles currentBindingContext.CurrentChanged
        Dim c As Object
        Try
            c = Me.CurrentItem
            If c IsNot lastCurrentItem Then
                ShowAuditInfo()
                lastCurrentItem = c
                RaiseEvent CurrentItemChanged(Me, EventArgs.Empty)
            End If

        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    Public Event CurrentItemChanged As EventHandler

    ''' <summary>
    ''' Persists only the form size, using one shared serializer; the public parameterless
    ''' constructor lets XmlSerializer create instances.
    ''' </summary>
    Public Class FormSettings
        Public Size As System.Drawing.Size
        Private Shared ser As New XmlSerializer(GetType(DataForm.FormSettings))

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Overwrites any earlier file; failures are ignored.
        ''' </summary>
        Public Shared Sub Save(ByVal frm As DataForm, ByVal fn As String)
            Try
                Using stream As FileStream = File.Create(fn)
                    ser.Serialize(stream, New DataForm.FormSettings(frm))
                End Using
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Returns True only when the file existed and was restored. A missing or unreadable file
        ''' returns False, so LoadSizes falls back to the defaults.
        ''' </summary>
        Public Shared Function Load(ByVal frm As DataForm, ByVal fn As String) As Boolean
            Try
                If File.Exists(fn) Then
                    Using stream As FileStream = File.Open(fn, FileMode.Open)
                        DirectCast(ser.Deserialize(stream), DataForm.FormSettings).Restore(frm)
                    End Using
                    Return True
                End If
            Catch
            End Try
            Return False
        End Function

        Public Sub New(ByVal f As DataForm)
            Size = f.Size
        End Sub

        Public Sub Restore(ByVal f As DataForm)
            f.Size = Size
        End Sub
    End Class

End Class
