' Sets up the calendar folder, generic over the schedule view type T that it shows for the
' schedule view. MeetingsFolder fixes T to MeetingsDevXScheduleView. The folder offers only the
' new-item feature. Neither AddNew overload opens a data form here: both hand off to the current
' content view, which creates the meeting.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.Wcf.Interface


''' <summary>
''' Meetings folder using the DevExpress schedule view
''' </summary>
Public Class MeetingsFolder
	Inherits MeetingsFolder(Of MeetingsDevXScheduleView)
End Class

''' <summary>
''' Meetings folder impelementation
   ''' T - A class that derives from Meeting Calendar View
''' </summary>
''' <remarks></remarks>
Public Class MeetingsFolder(Of T)
	Inherits ApplicationFolder(Of MeetingsDataProvider)
       Private Const cFolderName As String = "Calendar"
       Private Const cItemName As String = "Meeting"

	Public Sub New()
		mFolderName = cFolderName
		mItemName = cItemName
		mLoadMode = FolderLoadMode.Always

		ImageIndex = MainForm.MeetingsImageIndex
		ItemImageIndex = MainForm.MeetingsImageIndex
		LargeImageIndex = MainForm.MeetingsLargeImageIndex

           mSupportedFeatures = FolderFeatures.NewItem

           InitializeControls()
       End Sub


       Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
           Get
               Return ObjectTypeID.CalendarID
           End Get
       End Property
	Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
		Select Case viewType
			Case ContentViewType.ScheduleView

				' The schedule view type is whatever T the folder was declared with, so
				' MeetingsFolder shows a MeetingsDevXScheduleView.
				Return GetType(T)

		End Select

		Return MyBase.GetTypeOfView(viewType)
	End Function

	Public Overloads Function AddNew(ByVal parentFrm As Form, ByVal refObj As CreateMeetingContext) As BusinessLayer.Task

           ' Needs a current content view of type MeetingsDevXScheduleView; DateTime.Now and the
           ' context are handed to that view's AddNew, whose task is returned.
           Return CType(CurrentContentView, MeetingsDevXScheduleView).AddNew(DateTime.Now, refObj)
	End Function

	Public Overrides Function AddNew(ByVal parentFrm As Form) As Boolean

		Dim refObj As New CreateMeetingContext

		' The folder's NewItemContextObject is wrapped in a one-element array as the meeting's
		' reference, and editing of the contact is enabled.
		refObj.Reference = New Object() {NewItemContextObject}
		refObj.EnableEditContact = True
		' Reports True only when the view returned a task, so a meeting the view did not create
		' gives False.
		Return (AddNew(parentFrm, refObj) IsNot Nothing)


	End Function
End Class
