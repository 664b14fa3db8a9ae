' Sets up the top folder that owns every application folder. Its constructor creates the child
' folders in a fixed order and passes each one the per-user folders registry key. In PE mode it
' picks the DevX variants of accounts, contacts and leads. Typed accessors then find each child by
' type, using base types where two variants exist. DispatchUpdateViewCascade fans out object
' updates. It records the object in a history queue for its update mode and then calls the
' UpdateViewsCascade overload matching the object's business type.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEx
Imports Microsoft.Win32

''' <summary>
''' Root Folder implementation
''' </summary>
''' <remarks></remarks>
Public Class RootFolder
	Inherits ApplicationFolder
	Private Const cFolderName As String = "Root"
	''' <summary>
	''' Cache of objects recently dispatched for cascade, per update mode
	''' </summary>
	Private lastObjects As New Dictionary(Of ObjectUpdateMode, Queue(Of Object))

       Public Sub New()
           MyBase.New()
           mFolderName = cFolderName
           mItemName = ""
           ' OpenSubKey opens the key read-only and returns Nothing when it does not exist, and
           ' that Nothing is what the child folders then receive; Using accepts a Nothing resource
           ' without error.
           Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\WellaBex\Folders", False)


               'Note: The order of creation here determines the order of firing events
               If WellaBexApp.Mode = WellaBexAppMode.PE Then
                   ' PE mode uses the DevX variants, and the accessors below look them up by base
                   ' type so that either variant resolves.
                   AddChildFolder(Of AccountsFolderDevX)(key)
                   AddChildFolder(Of ContactsFolderDevX)(key)
               Else
                   AddChildFolder(Of AccountsFolder)(key)
                   AddChildFolder(Of ContactsFolder)(key)
               End If
               AddChildFolder(Of OpportunitiesFolder)(key)
               AddChildFolder(Of QuotationsFolder)(key)
               AddChildFolder(Of ActivitiesFolder)(key)
               AddChildFolder(Of SalesFolder)(key)
               AddChildFolder(Of MeetingsFolder)(key)
               AddChildFolder(Of DashboardsFolder)(key)

               ' Cases, leads and campaigns are added after dashboards, so they come last in the
               ' order of event firing.
               AddChildFolder(Of CasesFolder)(key)
               If WellaBexApp.Mode = WellaBexAppMode.PE Then
                   AddChildFolder(Of LeadsFolderDevX)(key)
               Else
                   AddChildFolder(Of LeadsFolder)(key)
               End If
               AddChildFolder(Of CampaignsFolder)(key)

           End Using
       End Sub

	''' <summary>
	''' The root holds folders rather than items of one object type, so it reports Unknown.
	''' </summary>
	Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.Unknown
		End Get
	End Property

	Public ReadOnly Property SalesFolder() As SalesFolder
		Get
			Return CType(Me.Folders(GetType(SalesFolder)), SalesFolder)
		End Get
	End Property

	''' <summary>
	''' Looked up by LeadsFolderBase so the accessor works whether LeadsFolder or LeadsFolderDevX
	''' was added; CType passes Nothing through if neither was.
	''' </summary>
	Public ReadOnly Property LeadsFolder() As LeadsFolderBase
		Get
			Return CType(Me.Folders(GetType(LeadsFolderBase)), LeadsFolderBase)
		End Get
	End Property

	Public ReadOnly Property CasesFolder() As CasesFolder
		Get
			Return CType(Me.Folders(GetType(CasesFolder)), CasesFolder)
		End Get
	End Property


	Public ReadOnly Property CampaignsFolder() As CampaignsFolder
		Get
			Return CType(Me.Folders(GetType(CampaignsFolder)), CampaignsFolder)
		End Get
	End Property

	Public ReadOnly Property AccountsFolder() As AccountsFolderBase
		Get
			' Uses AccountsFolderBase so that both the PE and non-PE accounts folders are found.
			Return CType(Me.Folders(GetType(AccountsFolderBase)), AccountsFolderBase)
		End Get
	End Property

	Public ReadOnly Property ContactsFolder() As ContactsFolderBase
		Get
			Return CType(Me.Folders(GetType(ContactsFolderBase)), ContactsFolderBase)
		End Get
	End Property

	Public ReadOnly Property OpportunitiesFolder() As OpportunitiesFolder
		Get
			Return CType(Me.Folders(GetType(OpportunitiesFolder)), OpportunitiesFolder)
		End Get
	End Property

	Public ReadOnly Property QuotationsFolder() As QuotationsFolder
		Get
			Return CType(Me.Folders(GetType(QuotationsFolder)), QuotationsFolder)
		End Get
	End Property

	Public ReadOnly Property ActivitiesFolder() As ActivitiesFolder
		Get
			Return CType(Me.Folders(GetType(ActivitiesFolder)), ActivitiesFolder)
		End Get
	End Property
	Public ReadOnly Property TasksFolder() As TasksFolderBase
		Get
			' The tasks folder is not a direct child of the root; it is searched for among
			' ActivitiesFolder's own child folders.
			Return CType(Me.ActivitiesFolder.Folders(GetType(TasksFolderBase)), TasksFolderBase)
		End Get
	End Property
	Public ReadOnly Property MeetingsFolder() As MeetingsFolder
		Get
			Return CType(Me.Folders(GetType(MeetingsFolder)), MeetingsFolder)
		End Get
	End Property

	Public ReadOnly Property DashboardsFolder() As DashboardsFolder
		Get
			Return CType(Me.Folders(GetType(DashboardsFolder)), DashboardsFolder)
		End Get
	End Property


	''' <summary>
	''' Does nothing when the calendar folder has no current content view.
	''' </summary>
	Public Sub RefreshMeetings()
		With Me.MeetingsFolder
			Dim currentView As ContentViewControl = .CurrentContentView
			If currentView IsNot Nothing Then
				currentView.RaiseRefresh()
			End If
		End With

	End Sub


       Public Sub DispatchUpdateViewCascade(ByVal sourceObject As Object, ByVal updateMode As ObjectUpdateMode, ByVal firedBy As Object)
           'Called Just after the event is fired in the sender to
           'cascade down to subscribed folders
           '
           'Note: Each folder is responsible for navigating its subscribed folders if any
           If Not lastObjects.ContainsKey(updateMode) Then lastObjects.Add(updateMode, New Queue(Of Object))
           ' Each update mode keeps its own queue, created on first use by the line above.
           Dim q As Queue(Of Object) = lastObjects(updateMode)

           ' An object already in this mode's queue is not added again, so each queue holds
           ' distinct objects.
           If Not q.Contains(sourceObject) Then

               ' Trimming happens before the enqueue, so a queue peaks at 101: at 101 items one is
               ' dequeued, leaving 100, and the new object brings it back to 101.
               While q.Count > 100
                   q.Dequeue()
               End While
               q.Enqueue(sourceObject)

           End If


           ' The type checks run in order and the first match wins, so an object of several of
           ' these types goes to the earliest branch; objects of none of them are only recorded in
           ' the queue.
           If TypeOf sourceObject Is BusinessLayer.Task Then
               Me.UpdateViewsCascade(CType(sourceObject, BusinessLayer.Task), updateMode)
           ElseIf TypeOf sourceObject Is Activity Then
               Me.UpdateViewsCascade(CType(sourceObject, Activity), updateMode)
           ElseIf TypeOf sourceObject Is Opportunity Then
               Me.UpdateViewsCascade(CType(sourceObject, Opportunity), updateMode)
           ElseIf TypeOf sourceObject Is Contact Then
               Me.UpdateViewsCascade(CType(sourceObject, Contact), updateMode)
           ElseIf TypeOf sourceObject Is Account Then
               Me.UpdateViewsCascade(CType(sourceObject, Account), updateMode)
           ElseIf TypeOf sourceObject Is Quotation Then
               Me.UpdateViewsCascade(CType(sourceObject, Quotation), updateMode)
           ElseIf TypeOf sourceObject Is Sale Then
               Me.UpdateViewsCascade(CType(sourceObject, Sale), updateMode)
           ElseIf TypeOf sourceObject Is ActionPlan Then
               Me.UpdateViewsCascade(CType(sourceObject, ActionPlan), updateMode)

           End If


       End Sub

       ''' <summary>
       ''' Hack to initialize all folder controls to avoid double diskhit with filter tree (to be optimized later by restructuring control creation)
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub InitializeAllFolderControls()
           ' Each accessor must find its folder, or the call on the Nothing it returns throws
           ' NullReferenceException.
           Me.AccountsFolder.InitializeControls()
           Me.ContactsFolder.InitializeControls()
           Me.MeetingsFolder.InitializeControls()
           Me.DashboardsFolder.InitializeControls()
           ' Access by index needs ActivitiesFolder to hold at least two child folders, or the
           ' collection throws ArgumentOutOfRangeException.
           Me.ActivitiesFolder.Folders(0).InitializeControls()
           Me.ActivitiesFolder.Folders(1).InitializeControls()
       End Sub
   End Class
