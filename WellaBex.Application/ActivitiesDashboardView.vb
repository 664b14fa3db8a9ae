' Dashboard for activities that offers a single folder view and routes explorer bar clicks by item
' key. Each click either creates a new item in a named folder or makes that folder current in the
' main form. Both helpers look up the folder by name from the application root and do nothing when
' it is not found.
Imports WellaBex.BusinessLayer
Imports WellaBex.WinControls.Integration
Imports WellaBex.CommonData

Public Class ActivitiesDashboardView
    Inherits DashboardView

    Public Overrides Function GetDefinedViews() As FolderView()
        ' The one view is named "Activities" and uses the dashboard content type.
        Return New FolderView() {New FolderView("Activities", ContentViewType.DashBoard, "")}
    End Function

    Private Sub explorerBar_ItemClick(ByVal sender As System.Object, ByVal e As Janus.Windows.ExplorerBar.ItemEventArgs) Handles explorerBar.ItemClick
        ' Keys not listed here fall through the Select without any action.
        Select Case e.Item.Key
            Case "NewActivity"
                NewItem("Activities")
            Case "GoToActivities"
                GoToFolder("Activities")
            Case "NewActionPlan"
                NewItem("Action Plans")
            Case "GoToActionPlans"
                GoToFolder("Action Plans")
        End Select
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ActivityID
        End Get
    End Property

    Private Sub GoToFolder(ByVal folderName As String)
        ' When Find returns Nothing, the current folder is left unchanged.
        Dim folder As ApplicationFolder = WellaBexApp.RootFolder.Find(folderName)
        If folder IsNot Nothing Then
            WellaBexApp.MainForm.CurrentFolder = folder

        End If
    End Sub

    Private Sub NewItem(ByVal foldername As String)
        Dim folder As ApplicationFolder = WellaBexApp.RootFolder.Find(foldername)
        If folder IsNot Nothing Then
            ' The form hosting this dashboard is passed through to the folder's AddNew.
            folder.AddNew(Me.ParentForm)
        End If
    End Sub

    Private Sub explorerBar_ItemClick_1(ByVal sender As System.Object, ByVal e As Janus.Windows.ExplorerBar.ItemEventArgs) Handles explorerBar.ItemClick
    End Sub
End Class
