''' <summary>
''' Provides the Activities folder in two variants that share TasksFolderBase and differ only in the
''' flag passed to TasksDataProvider and the grid type used for GridView. The base class sets names,
''' images and features. Its AddNew checks Create permission, builds a Task, optionally presets its
''' contact and shows a modal TaskAppointmentsForm. Only an OK result appends the task and
''' dispatches an Add through the folder tree from the root.
''' </summary>
Public Class TasksFolder
  Inherits TasksFolderBase

  Protected Overrides Function CreateDataProvider() As DataProvider
    Return New TasksDataProvider(False)
  End Function

  Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
    Select Case viewType
      Case ContentViewType.GridView
        Return GetType(TasksGridEXView)
      Case Else
        Return MyBase.GetTypeOfView(viewType)
    End Select
  End Function
End Class

Public Class TasksFolderDevX
  Inherits TasksFolderBase

  Protected Overrides Function CreateDataProvider() As DataProvider
    ' True here versus False in TasksFolder is the only provider difference between the two
    ' variants.
    Return New TasksDataProvider(True)
  End Function

  Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
    Select Case viewType
      Case ContentViewType.GridView
        Return GetType(TasksDevXGridView)
      Case Else
        Return MyBase.GetTypeOfView(viewType)
    End Select
  End Function
End Class

Public MustInherit Class TasksFolderBase
  Inherits ApplicationFolder(Of TasksDataProvider, BusinessLayer.Task)

  Public Sub New()
    Me.mFolderName = cFolderName
    Me.mItemName = cItemName
    Me.mLoadMode = FolderLoadMode.Always
    Me.ImageIndex = MainForm.TaskImageIndex
    Me.ItemImageIndex = MainForm.TaskImageIndex
    Me.LargeImageIndex = 5
    Me.mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.MultipleViews Or FolderFeatures.DetailsPanel
    Me.InitializeControls()
  End Sub

  Private Const cFolderName As String = "Activities"
  Private Const cItemName As String = "Activity"

  Public Overrides ReadOnly Property ObjectTypeID As CommonData.ObjectTypeID
    Get
      Return CommonData.ObjectTypeID.TaskID
    End Get
  End Property

  Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean
    ' Guid.Empty means no default contact, so ContactId is left as NewTask and UpdateNewItem set
    ' it.
    Return AddNew(parentFrm, Guid.Empty)
  End Function

  Public Overloads Function AddNew(ByVal parentFrm As System.Windows.Forms.Form, ByVal defContactID As Guid) As Boolean
    Dim ctl As ContentViewControl
    ctl = WellaBexApp.MainForm.CurrentContentView

    ' Checked before any Task is built, so a user without Create rights gets a warning and False,
    ' and nothing is created.
    If Not WellaBexApp.HasAccessToModule(Me.ObjectTypeID, BusinessLayer.AccessPermissionLevels.Create) Then
      WellaBexApp.ShowWarning("You do not have permissions to create activities")
      Return False
    End If

    Dim taskItem As BusinessLayer.Task = BusinessLayer.Task.NewTask
    taskItem.IsInteractive = True
    UpdateNewItem(taskItem)
    Dim dlgRes As Boolean

    Using uowHost As New BusinessLayer.UiBindHost
      uowHost.Register(taskItem)
      Using popup As New TaskAppointmentsForm(DataFormMode.AddNew, True)
        popup.Text = "New Activity"
        If defContactID <> Guid.Empty Then
          taskItem.ContactId = defContactID
        End If
        popup.Task = taskItem
        dlgRes = (popup.ShowDialog(parentFrm) = System.Windows.Forms.DialogResult.OK)
      End Using
      If dlgRes Then
        AppendToDataProvider(taskItem)
        ' The new task is also passed from the root folder through the tree as an Add, beyond
        ' being appended to this folder's provider.
        WellaBexApp.RootFolder.DispatchUpdateViewCascade(taskItem, BusinessLayer.ObjectUpdateMode.Add, Nothing)
        Return True
      End If
    End Using
    ' Reached when the dialog closes with any result other than OK; the task is then never
    ' appended or dispatched.
    Return False
  End Function

  Protected Overrides ReadOnly Property GetDetailsControlType As Type
    Get
      Return GetType(ActivityDetailControl)
    End Get
  End Property

End Class
