''' <summary>
''' Parent folder that groups activities and action plans: it shows a dashboard view, holds a Tasks
''' child folder and an Action Plans child folder, and offers no new item of its own.
''' </summary>
Public Class ActivitiesFolder
    Inherits ApplicationFolder
    Const cFolderName As String = "Activities and Action Plans"

    Const cItemName = "Activity"

    Public Sub New()
        mFolderName = cFolderName
        mItemName = cItemName
        mLoadMode = FolderLoadMode.Always
        ImageIndex = MainForm.ActivitiesImageIndex
        LargeImageIndex = MainForm.ActivitiesLargeImageIndex
        ' The key is opened read-only and yields Nothing when it does not exist. It is handed to
        ' AddChildFolder and closed as soon as the tasks folder has been added.
        Using oRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\WellaBex\Folders", False)
            ' PE mode selects the DevX tasks folder; every other mode uses TasksFolder.
            If WellaBexApp.Mode = WellaBexAppMode.PE Then
                Me.AddChildFolder(Of TasksFolderDevX)(oRegKey)
            Else
                Me.AddChildFolder(Of TasksFolder)(oRegKey)
            End If
        End Using
        Me.AddChildFolder(New ActionPlansFolder)
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ActivityID
        End Get
    End Property

    Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
        Select Case viewType
            Case ContentViewType.DashBoard
                Return GetType(ActivitiesDashboardView)

        End Select
        Return MyBase.GetTypeOfView(viewType)
    End Function

    ''' <summary>
    ''' Always returns False, so this folder never creates an item itself.
    ''' </summary>
    Public Overrides Function AddNew(ByVal parentFrm As Form) As Boolean
        Return False
    End Function

End Class
