' Gives the application's navigation tree an abstract folder node, built into a tree by
' AddChildFolder, which also sets each child's parent link. Each node lazily creates, on demand,
' its views, content view control, detail and tab controls and data provider, using the types and
' factories that subclasses return from the overridable hooks. Load rebuilds the data provider
' under a locked database connection, copies the stored list criteria into it, fills it and binds
' it to the current content view. Invalidation, cache clearing, change notification, view-setting
' saves and Find all recurse from a node down through its children. The chosen view per folder
' name is kept in the FolderCurrentView table, and the view definitions per folder class are kept
' in the FolderViews table.
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports WellaBex.UI.Base
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.LocalDb
Imports WellaBex.BusinessLayer
Imports WellaBex.Windows.Desktop
Imports Janus.Windows.UI.Dock
Imports WellaBex.Windows
Imports WellaBex.Services


''' <summary>
''' Subclasses must supply ObjectTypeID and normally override the Get...Type and CreateDataProvider
''' hooks. Without those overrides the controls and the provider stay Nothing. After a cascade
''' refresh the folder hands itself to the content view's ExecuteWhenIdle, and that call matches the
''' IRefreshAction contract implemented below.
''' </summary>
Public MustInherit Class ApplicationFolder
    Implements IDisposable
    Implements IRefreshAction

    ''' <summary>
    ''' Unload leaves the control and data in place only when this is FolderLoadMode.Always;
    ''' subclasses change it from the CurrentFolder default.
    ''' </summary>
    Protected mLoadMode As FolderLoadMode = FolderLoadMode.CurrentFolder
    Protected mFolderName As String
    Protected mItemName As String
    ''' <summary>
    ''' Flag set tested by Supports. If DetailsPanel or TabsPanel is set here but no control type is
    ''' returned, DetailControl or TabsControl throws.
    ''' </summary>
    Protected mSupportedFeatures As FolderFeatures

    ''' <summary>
    ''' Created on first read of Folders. The recursive private paths test this field directly, so
    ''' folders without children get no empty collection.
    ''' </summary>
    Private mFolders As ApplicationFolderCollection
    ''' <summary>
    ''' Stays Nothing until Views is first read. The CurrentView setter calls mViews.Contains
    ''' directly, so a non-Nothing view should only be assigned after Views has been read.
    ''' </summary>
    Private mViews As FolderViewCollection
    Private mCurrentView As FolderView
    Private mContentViewControl As ContentViewControl
    Private mDetailsControl As DetailControl
    Private mTabsControl As DataTabsControl
    ''' <summary>
    ''' Each image index is -1 until a caller assigns one.
    ''' </summary>
    Private mImageIndex As Integer = -1
    Private mItemImageIndex As Integer = -1
    Private mLargeImageIndex As Integer = -1
    Private mDataProvider As DataProvider
    ''' <summary>
    ''' Only the panel set on this folder itself. The NavigatorPanel getter falls back to the
    ''' parent's panel when this is Nothing.
    ''' </summary>
    Private mNavigatorPanel As UIPanelBase
    ''' <summary>
    ''' Assigned only by AddChildFolder; Nothing marks a root folder.
    ''' </summary>
    Private mParentFolder As ApplicationFolder

#Region "Enabled"
    Private _enabled As Boolean = True

#End Region

    Public MustOverride ReadOnly Property ObjectTypeID() As ObjectTypeID

    ' Default constructor
    Protected Sub New()
    End Sub

#Region " AddNewSupported "
    Private _addNewSupported As Boolean = True
    Public Property AddNewSupported() As Boolean
        Get
            Return _addNewSupported
        End Get
        Set(ByVal value As Boolean)
            _addNewSupported = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the item selected in the main form's active content view, which may belong to
    ''' another folder than this one.
    ''' </summary>
    Protected ReadOnly Property NewItemContextObject() As Object
        Get
            Return WellaBexApp.MainForm.CurrentContentView.CurrentItem
        End Get
    End Property

    ''' <summary>
    ''' Items that don't implement IInitializableWithAccountAndContact are silently ignored; the
    ''' rest go to the typed overload.
    ''' </summary>
    Protected Sub UpdateNewItem(ByVal item As Object)
        Dim newItem As IInitializableWithAccountAndContact = TryCast(item, IInitializableWithAccountAndContact)
        If newItem IsNot Nothing Then
            Me.UpdateNewItem(newItem)
        End If
    End Sub
    Protected Sub UpdateNewItem(ByVal updateItem As IInitializableWithAccountAndContact)
    End Sub
#End Region

#Region " AddChildFolder "
    ''' <summary>
    ''' Lets the registry replace the child folder type. A value named after T's short type name may
    ''' hold a type name that Type.GetType can resolve. For example, a value "ContactsFolder" naming
    ''' a subclass makes that subclass be created instead of T. A missing value leaves valueType
    ''' empty. A type that can't be found or cast is logged and ignored.
    ''' </summary>
    Protected Sub AddChildFolder(Of T As {New, ApplicationFolder})(ByVal key As Microsoft.Win32.RegistryKey)
        Dim newFolder As ApplicationFolder = Nothing
        Dim valueType As String = ""

        If key IsNot Nothing Then
            Try
                valueType = CStr(key.GetValue(GetType(T).Name))

                If newFolder Is Nothing AndAlso Not String.IsNullOrEmpty(valueType) Then
                    newFolder = DirectCast(Activator.CreateInstance(Type.GetType(valueType, True)), ApplicationFolder)
                End If
            Catch ex As Exception
                GCF.LogService.Log(ex, String.Format("Unable to create object from valueType='{0}'", valueType))
            End Try
        End If

        ' Falls back to T itself when there is no key, no value, or the substitute type failed.
        If newFolder Is Nothing Then
            newFolder = Activator.CreateInstance(Of T)()
        End If

        ' Goes through the non-generic overload so the new child gets its parent link.
        AddChildFolder(newFolder)
    End Sub
#End Region

    ''' <summary>
    ''' Hiding the folder hides only a navigator panel assigned to this folder directly, not one
    ''' inherited from a parent.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
            If mNavigatorPanel IsNot Nothing Then
                mNavigatorPanel.Visible = value
            End If
        End Set
    End Property

#Region "Invalidation"

    ''' <summary>
    ''' Task changes always mark the activities folder and its children stale, whatever the update
    ''' mode, before the id-based refresh runs.
    ''' </summary>
    Public Sub UpdateViewsCascade(ByVal obj As BusinessLayer.Task, ByVal updateMode As ObjectUpdateMode)
        WellaBexApp.RootFolder.ActivitiesFolder.Invalidate(True)
        Me.UpdateViewsCascade(obj.TaskId, WellaBex.BusinessLayer.BusinessObjectType.Task, updateMode, obj)
    End Sub
    Public Sub UpdateViewsCascade(ByVal obj As Activity, ByVal updateMode As ObjectUpdateMode)
        Me.UpdateViewsCascade(obj.ActivityId, WellaBex.BusinessLayer.BusinessObjectType.Activity, updateMode, obj)
    End Sub
    ''' <summary>
    ''' Only a delete invalidates the accounts subtree; updates and inserts rely on the content-view
    ''' refresh alone.
    ''' </summary>
    Public Sub UpdateViewsCascade(ByVal obj As Account, ByVal updateMode As ObjectUpdateMode)
        If updateMode = ObjectUpdateMode.Delete Then
            WellaBexApp.RootFolder.AccountsFolder.Invalidate(True)
        End If
        Me.UpdateViewsCascade(obj.AccountId, WellaBex.BusinessLayer.BusinessObjectType.Account, updateMode, obj)
    End Sub
    Public Sub UpdateViewsCascade(ByVal obj As Contact, ByVal updateMode As ObjectUpdateMode)
        If updateMode = ObjectUpdateMode.Delete Then
            WellaBexApp.RootFolder.ContactsFolder.Invalidate(True)
        End If
        Me.UpdateViewsCascade(obj.ContactId, WellaBex.BusinessLayer.BusinessObjectType.Contact, updateMode, obj)
    End Sub
    ''' <summary>
    ''' Action plans touch tasks, activities, contacts and accounts, so all four subtrees are
    ''' invalidated for any mode. The linked contact and account are then refreshed as updates.
    ''' Guid.Empty means there is no link, so that refresh is skipped.
    ''' </summary>
    Public Sub UpdateViewsCascade(ByVal obj As ActionPlan, ByVal updateMode As ObjectUpdateMode)
        WellaBexApp.RootFolder.TasksFolder.Invalidate(True)
        WellaBexApp.RootFolder.ActivitiesFolder.Invalidate(True)
        WellaBexApp.RootFolder.ContactsFolder.Invalidate(True)
        WellaBexApp.RootFolder.AccountsFolder.Invalidate(True)
        Me.UpdateViewsCascade(obj.ActionPlanId, WellaBex.BusinessLayer.BusinessObjectType.ActionPlan, updateMode, obj)
        If obj.ContactId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.ContactId, WellaBex.BusinessLayer.BusinessObjectType.Contact, ObjectUpdateMode.Update, obj)
        End If
        If obj.AccountId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.AccountId, WellaBex.BusinessLayer.BusinessObjectType.Account, ObjectUpdateMode.Update, obj)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as quotations and opportunities. The own folder is invalidated only on delete,
    ''' the record itself is refreshed with the caller's mode, and any linked contact or account is
    ''' refreshed as an Update with the same object passed along.
    ''' </summary>
    Public Sub UpdateViewsCascade(ByVal obj As Sale, ByVal updateMode As ObjectUpdateMode)
        If updateMode = ObjectUpdateMode.Delete Then
            WellaBexApp.RootFolder.SalesFolder.Invalidate(True)
        End If
        Me.UpdateViewsCascade(obj.SaleID, WellaBex.BusinessLayer.BusinessObjectType.Sale, updateMode, obj)
        If obj.ContactId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.ContactId, WellaBex.BusinessLayer.BusinessObjectType.Contact, ObjectUpdateMode.Update, obj)
        End If
        If obj.AccountId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.AccountId, WellaBex.BusinessLayer.BusinessObjectType.Account, ObjectUpdateMode.Update, obj)
        End If
    End Sub
    Public Sub UpdateViewsCascade(ByVal obj As Quotation, ByVal updateMode As ObjectUpdateMode)
        If updateMode = ObjectUpdateMode.Delete Then
            WellaBexApp.RootFolder.QuotationsFolder.Invalidate(True)
        End If
        Me.UpdateViewsCascade(obj.QuotationId, WellaBex.BusinessLayer.BusinessObjectType.Quotation, updateMode, obj)
        If obj.ContactId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.ContactId, WellaBex.BusinessLayer.BusinessObjectType.Contact, ObjectUpdateMode.Update, obj)
        End If
        If obj.AccountId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.AccountId, WellaBex.BusinessLayer.BusinessObjectType.Account, ObjectUpdateMode.Update, obj)
        End If
    End Sub

    Public Sub UpdateViewsCascade(ByVal obj As Opportunity, ByVal updateMode As ObjectUpdateMode)
        If updateMode = ObjectUpdateMode.Delete Then
            WellaBexApp.RootFolder.OpportunitiesFolder.Invalidate(True)
        End If
        Me.UpdateViewsCascade(obj.OpportunityId, WellaBex.BusinessLayer.BusinessObjectType.Opportunity, updateMode, obj)
        If obj.ContactId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.ContactId, WellaBex.BusinessLayer.BusinessObjectType.Contact, ObjectUpdateMode.Update, obj)
        End If
        If obj.AccountId <> Guid.Empty Then
            Me.UpdateViewsCascade(obj.AccountId, WellaBex.BusinessLayer.BusinessObjectType.Account, ObjectUpdateMode.Update, obj)
        End If
    End Sub

    ''' <summary>
    ''' These convenience overloads all funnel into the private array overload. With no object
    ''' given, Nothing is passed on.
    ''' </summary>
    Public Sub UpdateViewsCascade(ByVal id As Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As ObjectUpdateMode)
        UpdateViewsCascade(id, objectType, updateMode, Nothing)
    End Sub

    Public Sub UpdateViewsCascade(ByVal id As Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As ObjectUpdateMode, ByVal obj As Object)
        UpdateViewsCascade(New Guid() {id}, objectType, updateMode, obj)
    End Sub

    Public Sub UpdateViewsCascade(ByVal ids() As Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As ObjectUpdateMode)
        UpdateViewsCascade(ids, objectType, updateMode, Nothing)
    End Sub

    ''' <summary>
    ''' The key is not used. DetailControl() and TabsControl() create the controls if they don't
    ''' exist yet. A detail-control failure is logged and swallowed so the tabs still requery; a
    ''' requery failure propagates.
    ''' </summary>
    Protected Sub RefreshControls(ByVal key As Object)
        Dim control As DetailControl = DetailControl()

        If control IsNot Nothing Then
            Try
                control.UpdateControls()
            Catch ex As Exception
                'Log it
                GCF.LogService.Log(ex, "")
            End Try
        End If

        Dim ctl As DataTabsControl = TabsControl()
        If ctl IsNot Nothing Then
            ctl.Requery()
        End If
    End Sub

    ''' <summary>
    ''' Private explicit implementation, so it is reachable only through an IRefreshAction
    ''' reference.
    ''' </summary>
    Private Sub Refresh(ByVal key As Object) Implements IRefreshAction.Refresh
        Me.RefreshControls(key)
    End Sub
    ''' <summary>
    ''' The live content view's provider decides which buffered keys are affected. A Nothing result
    ''' means nothing to refetch, unless the provider is Linq-based, in which case RefetchBuffer
    ''' gets Nothing and an idle refresh is queued. Folders with no content view or provider skip
    ''' this step. Every child is then visited through Folders, so a deleted contact reaches every
    ''' content view in the subtree below the folder the call started on.
    ''' </summary>
    Private Sub UpdateViewsCascade(ByVal ids() As Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As ObjectUpdateMode, ByVal obj As Object)
        If mContentViewControl IsNot Nothing AndAlso mContentViewControl.DataProvider IsNot Nothing Then
            Dim returnKeys() As Object = mContentViewControl.DataProvider.RequestRefreshOfContentView(ids, objectType, updateMode, obj)
            If returnKeys IsNot Nothing OrElse mContentViewControl.DataProvider.IsLinq Then
                Me.mContentViewControl.RefetchBuffer(returnKeys)
                Me.mContentViewControl.ExecuteWhenIdle(Me, Nothing)
            End If
        End If
        If Me.Folders IsNot Nothing Then
            For Each f As ApplicationFolder In Me.Folders
                f.UpdateViewsCascade(ids, objectType, updateMode, obj)
            Next
        End If
    End Sub

    ''' <summary>
    ''' This class only ever sets the flag; clearing it is left to callers through IsInvalidated.
    ''' </summary>
    Private _isInvalidated As Boolean

    Public Property IsInvalidated() As Boolean
        Get
            Return _isInvalidated
        End Get
        Set(ByVal value As Boolean)
            _isInvalidated = value
        End Set
    End Property

    ''' <summary>
    ''' With cascade True, the whole subtree is marked. With False, only this folder is marked.
    ''' </summary>
    Public Sub Invalidate(ByVal cascade As Boolean)
        Me.IsInvalidated = True
        If cascade AndAlso Me.mFolders IsNot Nothing Then
            For Each f As ApplicationFolder In Me.mFolders
                f.Invalidate(cascade)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hook for subclasses; the base keeps no cache. ClearCacheCascade runs it parent first, then
    ''' depth-first through the children.
    ''' </summary>
    Public Overridable Sub ClearCache()
    End Sub

    Public Sub ClearCacheCascade()
        Me.ClearCache()
        If Me.mFolders IsNot Nothing Then
            For Each f As ApplicationFolder In Me.mFolders
                f.ClearCacheCascade()
            Next
        End If
    End Sub

#End Region

#Region " InitializeControls "
    ''' <summary>
    ''' Reading the three members forces their lazy creation while a connection exists; the locals
    ''' are then discarded. DetailControl or TabsControl can throw here when a supported panel has
    ''' no control type.
    ''' </summary>
    Public Sub InitializeControls()
        If BusinessLayer.ConnectionManager.IsConnection Then
            Dim ctl1 As ContentViewControl = Me.CurrentContentView
            Dim ctl2 As DetailControl = Me.DetailControl()
            Dim ctl3 As DataTabsControl = Me.TabsControl
        End If
    End Sub
#End Region

#Region " LoadFromControls "
    ''' <summary>
    ''' Builds a DataTable.Select filter on the concrete class's full name. For example, a class
    ''' A.B.ContactsFolder yields "ParentFolder = 'A.B.ContactsFolder'". Stored rows win. Otherwise
    ''' each content view type is probed in the listed order, so the first view defined by the
    ''' dashboard control (if any) becomes mViews(0), which DefaultView picks.
    ''' </summary>
    Protected Overridable Sub LoadFolderViews()
        'Load default views from the implementing class
        Const ALL_FOLDER_VIEWS As String = "ParentFolder = '@ParentFolder@'"

        Dim foundViews As Boolean = False

        Dim folderViewsRows() As System.Data.DataRow = WellaBexApp.ConfigDataSet.FolderViews.Select(ALL_FOLDER_VIEWS.Replace("@ParentFolder@", Me.GetType.FullName))

        If folderViewsRows.Length > 0 Then
            ' Select returns plain DataRow objects; each is treated as the typed FolderViewsRow of
            ' the config dataset.
            For Each r As ConfigDataSet.FolderViewsRow In folderViewsRows
                Dim view As FolderView = New FolderView(r.ViewName, r.ContentViewType, r.LayoutName)
                mViews.Add(view)
            Next
            foundViews = True
        End If

        If Not foundViews Then
            Me.LoadViewsFromControl(ContentViewType.DashBoard)
            Me.LoadViewsFromControl(ContentViewType.GridView)
            Me.LoadViewsFromControl(ContentViewType.ScheduleView)
            Me.LoadViewsFromControl(ContentViewType.TimelineView)
            Me.LoadViewsFromControl(ContentViewType.DashView)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Nothing means this folder has no details control. Combined with the DetailsPanel feature
    ''' flag, that makes DetailControl throw.
    ''' </summary>
    Protected Overridable ReadOnly Property GetDetailsControlType() As Type
        Get
            Return Nothing
        End Get
    End Property

    Protected Overridable ReadOnly Property GetTabsControlType() As Type
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Maps a content view type to a control class. Nothing makes the view type unusable for this
    ''' folder, and view discovery skips it.
    ''' </summary>
    Protected Overridable Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
        Return Nothing
    End Function

    ''' <summary>
    ''' Called by the DataProvider property and on every Load, so each call should return a fresh
    ''' provider.
    ''' </summary>
    Protected Overridable Function CreateDataProvider() As DataProvider
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates the control through its parameterless constructor and restores its saved settings
    ''' before handing it out. Returns Nothing when the subclass maps no type for viewType.
    ''' </summary>
    Protected Function CreateContentViewControl(ByVal viewType As ContentViewType) As ContentViewControl
        Dim type As Type = GetTypeOfView(viewType)

        If Not IsNothing(type) Then
            Dim ctl As ContentViewControl = CType(Activator.CreateInstance(type), ContentViewControl)
            ctl.LoadSettings()
            Return ctl
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reading CurrentView may first pick the default view and write its config row.
    ''' </summary>
    Protected Overridable Sub CreateContentViewControl()
        If Not IsNothing(CurrentView) Then
            mContentViewControl = CreateContentViewControl(CurrentView.ContentViewType)
        End If
    End Sub

    ''' <summary>
    ''' The field is cleared either way, so the next CurrentContentView read builds a fresh control.
    ''' Dispose is called only when the control has a parent.
    ''' </summary>
    Protected Overridable Sub ReleaseContentView()
        If Not IsNothing(mContentViewControl) Then
            If Not IsNothing(mContentViewControl.Parent) Then
                mContentViewControl.Dispose()
            End If
            mContentViewControl = Nothing
        End If
    End Sub

    Protected Sub AddChildFolder(ByVal folder As ApplicationFolder)
        Me.Folders.Add(folder)
        folder.mParentFolder = Me
    End Sub

    ''' <summary>
    ''' The control is created only to ask which views it defines and is disposed right after.
    ''' LoadSettings still runs on it as part of creation.
    ''' </summary>
    Private Sub LoadViewsFromControl(ByVal viewType As ContentViewType)
        'Create control and load Views if any defined
        Dim contentView As ContentViewControl = CreateContentViewControl(viewType)

        If Not IsNothing(contentView) Then
            Dim views() As FolderView = contentView.GetDefinedViews()

            For Each view As FolderView In views
                mViews.Add(view)
            Next

            contentView.Dispose()
        End If
    End Sub

    Public Property FolderName() As String
        Get
            Return mFolderName
        End Get
        Set(ByVal value As String)
            mFolderName = value
        End Set
    End Property

    Public Property ItemName() As String
        Get
            Return mItemName
        End Get
        Set(ByVal value As String)
            mItemName = value
        End Set
    End Property

#Region " Folders Property "

    ' Returns the Application Folder Collection object
    Public ReadOnly Property Folders() As ApplicationFolderCollection
        Get
            ' Created on first access, so callers never see Nothing, though a leaf folder then
            ' holds an empty collection.
            If IsNothing(mFolders) Then
                mFolders = New ApplicationFolderCollection
            End If
            Return mFolders
        End Get
    End Property

#End Region

#Region " Views Collection "

    ' Returns the collection of views
    Public ReadOnly Property Views() As FolderViewCollection
        Get
            ' The field is assigned before LoadFolderViews because that method adds into mViews
            ' directly.
            If IsNothing(mViews) Then
                mViews = New FolderViewCollection
                LoadFolderViews()
            End If
            Return mViews
        End Get
    End Property

#End Region

#Region " Control creation "

    ' Create and return the Details area control 
    Public Overridable Function DetailControl() As DetailControl
        ' Rebuilt when missing or disposed. With no control type and no DetailsPanel feature it
        ' returns Nothing, and callers must check for that.
        If mDetailsControl Is Nothing OrElse mDetailsControl.IsDisposed Then
            Dim type As Type = GetDetailsControlType()
            If Not type Is Nothing Then
                mDetailsControl = DirectCast(Activator.CreateInstance(type), DetailControl)
            ElseIf Supports(FolderFeatures.DetailsPanel) Then
                Throw New NotImplementedException(Me.GetType.FullName + " must implement GetPreviewControlType method if ReadingPane is supported.")
            End If
        End If
        Return mDetailsControl
    End Function
    ''' <summary>
    ''' A control still hosted in a parent is left for that parent to dispose; either way the folder
    ''' forgets it.
    ''' </summary>
    Public Overridable Sub ReleaseDetailsControl()
        If Not IsNothing(mDetailsControl) Then
            If IsNothing(mDetailsControl.Parent) Then
                mDetailsControl.Dispose()
            End If
            mDetailsControl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same lifecycle as DetailControl, keyed on GetTabsControlType and the TabsPanel feature.
    ''' </summary>
    Public Overridable Function TabsControl() As DataTabsControl
        If mTabsControl Is Nothing OrElse mTabsControl.IsDisposed Then
            Dim type As Type = GetTabsControlType()
            If Not type Is Nothing Then
                mTabsControl = DirectCast(Activator.CreateInstance(type), DataTabsControl)
            ElseIf Supports(FolderFeatures.TabsPanel) Then
                Throw New NotImplementedException(Me.GetType.FullName + " must implement GetTabsControlType method if ReadingPane is supported.")
            End If
        End If
        Return mTabsControl
    End Function

    Public Overridable Sub ReleaseTabsControl()
        If Not IsNothing(mTabsControl) Then
            If IsNothing(mTabsControl.Parent) Then
                mTabsControl.Dispose()
            End If
            mTabsControl = Nothing
        End If
    End Sub

#End Region

#Region " GetStateSerializer "

    Public Function GetStateSerializer() As StateSerializerHelper
        Dim db As LocalDatabase = LocalDatabase.Current

        If db Is Nothing Then
            Return StateSerializerHelper.Null
        End If

        Dim filename As String
        If CurrentView Is Nothing Then
            filename = "def"
        Else
            filename = FileServices.GetValidFileName(CurrentView.ViewName)
        End If
        Dim serName As String = String.Format("{0}.{1}", Me.GetType().FullName, filename)
        Return db.GetStateSerializer(serName, serName)
    End Function

#End Region

#Region " Object Properties "

    ' Return or set the current view of the folder object
    Public Property CurrentView() As FolderView
        Get
            ' The getter goes through the setter, so the default choice is also recorded in
            ' FolderCurrentView. With no views the field stays Nothing and each read tries again.
            If IsNothing(mCurrentView) Then
                Me.CurrentView = DefaultView()
            End If
            Return mCurrentView
        End Get
        Set(ByVal Value As FolderView)
            ' Views not in this folder's collection are ignored without error.
            If Not Value Is Nothing AndAlso Not mViews.Contains(Value) Then Exit Property

            If Not mCurrentView Is Value Then
                ' Save settings on any existing view
                If Not mContentViewControl Is Nothing Then
                    ' Settings are saved before switching. The control is released only when the
                    ' new view needs a different control class, so switching between two grid
                    ' views reuses the same control.
                    mContentViewControl.SaveSettings()

                    ' Release content view control if View has switched from
                    ' one view type to another
                    If mContentViewControl.GetType IsNot GetTypeOfView(Value.ContentViewType) Then
                        ReleaseContentView()
                    End If
                End If
                ' One row per folder name remembers the selected view name; it is added on first
                ' selection and updated afterwards.
                Dim row As ConfigDataSet.FolderCurrentViewRow = WellaBexApp.ConfigDataSet.FolderCurrentView.FindByFolderName(FolderName)
                If row Is Nothing Then
                    row = WellaBexApp.ConfigDataSet.FolderCurrentView.AddFolderCurrentViewRow(FolderName, Value.ViewName)
                Else
                    row.BeginEdit()
                    row.ViewName = Value.ViewName
                    row.EndEdit()
                End If

                ' Set new current view
                mCurrentView = Value
            End If
        End Set
    End Property

    ' Returns and sets the image index for a view
    Public Property ImageIndex() As Integer
        Get
            Return mImageIndex
        End Get
        Set(ByVal Value As Integer)
            mImageIndex = Value
        End Set
    End Property

    ' Returns and sets the large image index for a view
    Public Property LargeImageIndex() As Integer
        Get
            Return mLargeImageIndex
        End Get
        Set(ByVal Value As Integer)
            mLargeImageIndex = Value
        End Set
    End Property

    Public Property ItemImageIndex() As Integer
        Get
            Return mItemImageIndex
        End Get
        Set(ByVal Value As Integer)
            mItemImageIndex = Value
        End Set
    End Property

#End Region

#Region " Methods and Functions "

    ' Returns true if the view supports the specified feature, false otherwise
    Public Function Supports(ByVal feature As FolderFeatures) As Boolean
        ' Every bit of feature must be present. With DetailsPanel and TabsPanel set,
        ' Supports(DetailsPanel) is True, but a combined flag is True only if all its bits are
        ' set.
        Return (mSupportedFeatures And feature) = feature
    End Function

    Public ReadOnly Property LoadMode() As FolderLoadMode
        Get
            Return mLoadMode
        End Get
    End Property
    ''' <summary>
    ''' Base folders can't create items: the user sees a message and False is returned, so
    ''' subclasses that support adding must override.
    ''' </summary>
    Public Overridable Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean
        WellaBexApp.Show("Not Implemented")
        Return False
    End Function

    ''' <summary>
    ''' Always the first loaded view. A FolderCurrentView row is added if the folder has none, but
    ''' an existing row naming another view is not consulted or changed here.
    ''' </summary>
    Protected Overridable ReadOnly Property DefaultView() As FolderView
        Get
            If Me.Views.Count > 0 Then
                Dim defFolderView As FolderView = mViews(0)
                Dim row As ConfigDataSet.FolderCurrentViewRow = WellaBexApp.ConfigDataSet.FolderCurrentView.FindByFolderName(FolderName)
                If row Is Nothing Then
                    row = WellaBexApp.ConfigDataSet.FolderCurrentView.AddFolderCurrentViewRow(FolderName, mViews(0).ViewName)
                End If
                Return defFolderView
            Else
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region " CurrentContentView "
    ''' <summary>
    ''' Recreated whenever missing or disposed. It can still be Nothing when there is no current
    ''' view or no control type for it.
    ''' </summary>
    Public ReadOnly Property CurrentContentView() As ContentViewControl
        Get
            If IsNothing(mContentViewControl) OrElse mContentViewControl.IsDisposed Then
                CreateContentViewControl()
            End If
            Return mContentViewControl

        End Get
    End Property
#End Region

#Region "DataProvider"
    ''' <summary>
    ''' Created lazily here, but Load disposes and replaces it, so holders of an earlier reference
    ''' may keep a disposed provider.
    ''' </summary>
    Public ReadOnly Property DataProvider() As DataProvider
        Get
            If mDataProvider Is Nothing Then
                mDataProvider = CreateDataProvider()
            End If
            Return mDataProvider
        End Get
    End Property

    ''' <summary>
    ''' Survives provider rebuilds; Load copies it into every new provider.
    ''' </summary>
    Private _listCrit As ListCritBase

    ''' <summary>
    ''' In-memory criteria take precedence. Otherwise the object saved for the current folder class
    ''' and view is loaded, and any load error yields Nothing. The result is returned, not applied,
    ''' and need not be a ListCritBase.
    ''' </summary>
    Public Function RestoreCriteria() As Object


        If _listCrit IsNot Nothing Then Return _listCrit

        Dim serHelper As StateSerializerHelper = GetStateSerializer()
        Dim obj As Object
        obj = Nothing

        Try
            obj = serHelper.Load
        Catch ex As Exception
            'Do nothing just return null
            obj = Nothing
        End Try

        Return obj
    End Function

    ''' <summary>
    ''' Pushes the criteria only into an existing provider and does not reload; a later Load hands
    ''' them to the new provider.
    ''' </summary>
    Public Sub ListCritApply(ByVal crit As ListCritBase)
        _listCrit = crit
        If mDataProvider IsNot Nothing Then
            mDataProvider.ListCrit = _listCrit
        End If
    End Sub
    Public Sub ListCritReset()
        ListCritApply(Nothing)
    End Sub
#End Region

    Public Overridable Sub Load()
        Me.Load(False)
    End Sub
    ''' <summary>
    ''' Override to return a criteria subtype; the ListCritCreateAndApply overloads all start from
    ''' this.
    ''' </summary>
    Public Overridable Function ListCritCreate() As ListCritBase
        Dim listCrit As New ListCritBase()

        Return listCrit
    End Function

    Public Function ListCritCreateAndApply() As ListCritBase
        Dim listCrit As ListCritBase = Me.ListCritCreate()

        Me.ListCritApply(listCrit)
        Return listCrit
    End Function

    ''' <summary>
    ''' Ids are copied into a HashSet, so duplicates collapse. Nothing leaves IdList as
    ''' ListCritCreate made it.
    ''' </summary>
    Public Overridable Function ListCritCreateAndApply(ByVal ids As IEnumerable(Of Guid)) As ListCritBase
        Dim listCrit As ListCritBase = Me.ListCritCreate()

        If ids IsNot Nothing Then
            listCrit.IdList = New HashSet(Of Guid)(ids)
        End If
        Me.ListCritApply(listCrit)
        Return listCrit
    End Function
    ''' <summary>
    ''' A ListCritBase argument is applied as is. A Guid sequence becomes the IdList of a fresh
    ''' criteria. Any other object is stored on a fresh criteria, in the serializable or
    ''' non-serializable slot chosen by isSerializeable. Nothing gives an empty fresh criteria,
    ''' which clears an earlier search.
    ''' </summary>
    Public Overridable Function ListCritCreateAndApply(ByVal lookupObject As Object, ByVal isSerializeable As Boolean) As ListCritBase
        Dim listCrit As ListCritBase = TryCast(lookupObject, ListCritBase)
        ' Send the current search criteria or null to clear old search
        If listCrit Is Nothing Then
            listCrit = Me.ListCritCreate()
            If TypeOf lookupObject Is IEnumerable(Of Guid) Then
                listCrit.IdList = New HashSet(Of Guid)(DirectCast(lookupObject, IEnumerable(Of Guid)))
                lookupObject = Nothing
            End If
        Else
            lookupObject = Nothing
        End If
        If lookupObject IsNot Nothing Then
            If isSerializeable Then
                listCrit.LookupCriteriaSerializeableObject = lookupObject
            Else
                listCrit.LookupCriteriaNonSerializeableObject = lookupObject
            End If
        End If
        Me.ListCritApply(listCrit)
        Return listCrit
    End Function
    ''' <summary>
    ''' When True, Load returns at once, even when forced.
    ''' </summary>
    Public NoLoad As Boolean
    ''' <summary>
    ''' Every call disposes and recreates the provider under a connection lock. Because the provider
    ''' is new, the content view normally still points at the old one, so the fill runs even without
    ''' force whenever a content view exists.
    ''' </summary>
    Public Overridable Sub Load(ByVal force As Boolean)
        If NoLoad Then Exit Sub
        Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
            DisposeDataProvider()
            mDataProvider = CreateDataProvider()
            If mDataProvider IsNot Nothing Then
                mDataProvider.ListCrit = _listCrit
            End If
            If mContentViewControl Is Nothing Then
                CreateContentViewControl()
            End If

            ' Leaving here still releases the lock, but it also skips the main-form registration
            ' below.
            If mDataProvider Is Nothing Then Exit Sub

            If force OrElse (Me.CurrentContentView IsNot Nothing AndAlso Me.CurrentContentView.DataProvider IsNot mDataProvider) Then
                'preload data
                mDataProvider.ListCrit = _listCrit
                ' A positive Seed is passed to CancelBackgroundLoadJobs so that outstanding
                ' background jobs for it are cancelled before the refill.
                If mDataProvider.Seed > 0 Then
                    ConnectionManager.DatabaseHelperInstance.CancelBackgroundLoadJobs(New Integer() {mDataProvider.Seed})
                End If
                mDataProvider.Fill(Nothing, If(Me.mContentViewControl IsNot Nothing, Me.mContentViewControl.GetExtendedConditions(), Nothing))
                If TypeOf mContentViewControl Is ISearchResultBanners Then
                    'Set banner
                    Dim banner As Boolean = False
                    If _listCrit IsNot Nothing AndAlso Not _listCrit.IsEmptyCritList Then
                        'Show banner in the folder result view only if the the app is searching either by a key word or OR 
                        Dim i As Integer = If(_listCrit.IdList.Count = 1 AndAlso _listCrit.IdList.First = Guid.Empty, 1, 0)
                        banner = CBool(i)
                    End If
                    DirectCast(mContentViewControl, ISearchResultBanners).ShowDoYourSearchBanner = banner
                End If
                ' Binding the freshly filled provider is what makes the force/identity test above
                ' fail on the next non-forced Load.
                If CurrentContentView IsNot Nothing Then
                    CurrentContentView.SetDataProvider(mDataProvider)
                End If

            End If
        End Using

        ' Exact, case-sensitive name match, unlike Find; only these three folders register
        ' themselves on the main form.
        If Me.FolderName = "Accounts" Then
            WellaBexApp.MainForm.Accountsfolder = Me
        ElseIf Me.FolderName = "Contacts" Then
            WellaBexApp.MainForm.Contactsfolder = Me
        ElseIf Me.FolderName = "Leads" Then
            WellaBexApp.MainForm.Leadsfolder = Me
        End If
    End Sub

    ''' <summary>
    ''' When the content view reports that it did not accept its pending changes, True is returned
    ''' without saving the provider. Otherwise the provider's Update result is returned, and True
    ''' when there is no provider.
    ''' </summary>
    Public Function UpdateData() As Boolean
        Dim contentView As ContentViewControl = mContentViewControl

        If contentView IsNot Nothing AndAlso Not contentView.IsDisposed Then
            If Not contentView.UpdateChanges() Then
                Return True
            End If
        End If

        If mDataProvider IsNot Nothing Then
            Return mDataProvider.Update()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Folders loaded Always keep everything. Others save the view settings, drop the content view
    ''' and dispose the provider; detail and tab controls are not touched.
    ''' </summary>
    Public Overridable Sub Unload()
        If LoadMode = FolderLoadMode.Always Then Return

        If Not IsNothing(mContentViewControl) Then
            mContentViewControl.SaveSettings()
            Me.ReleaseContentView()
        End If

        DisposeDataProvider()
    End Sub

    ''' <summary>
    ''' Clearing the field lets the DataProvider property build a new one on next access.
    ''' </summary>
    Protected Overridable Sub DisposeDataProvider()
        If Not IsNothing(mDataProvider) Then
            mDataProvider.Dispose()
            mDataProvider = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Pre-order, depth-first, case-insensitive search; the first match wins, and a parent matching
    ''' the name shadows any child with it.
    ''' </summary>
    Public Function Find(ByVal folderName As String) As ApplicationFolder
        If String.Compare(Me.FolderName, folderName, True) = 0 Then
            Return Me
        End If

        ' Find in child folders
        For Each f As ApplicationFolder In Me.Folders
            Dim retFolder As ApplicationFolder = f.Find(folderName)
            If Not retFolder Is Nothing Then
                Return retFolder
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Rows are upserted per (view name, folder class), then children write theirs. Only folders
    ''' whose Views were loaded write anything, and two instances of the same class share rows.
    ''' </summary>
    Public Sub SaveViewSettings(ByVal table As ConfigDataSet.FolderViewsDataTable)
        If Not mViews Is Nothing Then
            For Each view As FolderView In mViews
                Dim row As ConfigDataSet.FolderViewsRow = table.FindByViewNameParentFolder(view.ViewName, Me.GetType.FullName)

                If row Is Nothing Then
                    row = table.AddFolderViewsRow(view.ViewName, Me.GetType.FullName, view.ContentViewType, view.LayoutName)
                Else
                    row.BeginEdit()
                    row.ContentViewType = view.ContentViewType
                    row.LayoutName = view.LayoutName
                    row.ParentFolder = Me.GetType.FullName
                    row.ViewName = view.ViewName
                    row.EndEdit()
                End If
            Next
        End If

        If Not mFolders Is Nothing Then
            For Each appFolder As ApplicationFolder In mFolders
                appFolder.SaveViewSettings(table)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Walks up the parent chain until a folder with its own panel is found; a root without one
    ''' yields Nothing.
    ''' </summary>
    Public Property NavigatorPanel() As UIPanelBase
        Get
            If mNavigatorPanel Is Nothing Then
                If mParentFolder Is Nothing Then Return Nothing
                Return mParentFolder.NavigatorPanel
            End If
            Return mNavigatorPanel
        End Get
        Set(ByVal value As UIPanelBase)
            mNavigatorPanel = value
        End Set
    End Property

    Public ReadOnly Property ParenFolder() As ApplicationFolder
        Get
            Return mParentFolder
        End Get
    End Property

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The provider is released only on the first explicit Dispose; later calls do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                DisposeDataProvider()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
