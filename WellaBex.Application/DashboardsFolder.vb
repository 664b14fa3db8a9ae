' Sets up the Dashboards folder, which has a data provider but no item type and shows its content
' through DashView. Unlike the item folders, it sets AddNewSupported to False instead of assigning
' feature flags. It does not override AddNew and maps only the dashboard view type, leaving all
' others to the base class.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData


''' <summary>
''' Dashboards folder implementation
''' </summary>
''' <remarks></remarks>
Public Class DashboardsFolder
	Inherits ApplicationFolder(Of DashboardDataProvider)
       Private Const cFolderName As String = "Dashboards"
       Private Const cItemName As String = "Dashboard"

	Public Sub New()
		mFolderName = cFolderName
		mItemName = cItemName

		mLoadMode = FolderLoadMode.Always

		ImageIndex = MainForm.DashboardsImageIndex
           ItemImageIndex = MainForm.DashboardsImageIndex
		LargeImageIndex = MainForm.DashboardsLargeImageIndex
		AddNewSupported = False
		InitializeControls()
	End Sub

	Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
		Get
			Return ObjectTypeID.DashboardID
		End Get
	End Property


	Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
		Select Case viewType
			Case ContentViewType.DashView

				Return GetType(DashView)
		End Select

		Return MyBase.GetTypeOfView(viewType)
	End Function

End Class
