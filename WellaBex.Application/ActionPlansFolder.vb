''' <summary>
''' Action Plans folder: it sets its names, icons and features, maps the grid view to
''' ActionPlansGridEXView, and uses ActionPlanDetailControl for details. Its AddNew flow creates an
''' ActionPlan and pre-fills the contact when the main window's current item is a Contact. After the
''' user confirms the dialog, it stamps the current user as owner, appends the plan, saves the
''' provider and broadcasts the change to every view.
''' </summary>
Public Class ActionPlansFolder
    Inherits ApplicationFolder(Of ActionPlansDataProvider, WellaBex.BusinessLayer.ActionPlan)
    Const cFolderName As String = "Action Plans"

    Const cItemName = "Action Plan"
    Public Sub New()
        mFolderName = cFolderName
        mItemName = cItemName
        mLoadMode = FolderLoadMode.Always
        ImageIndex = MainForm.ActionPlanImageIndex
        ItemImageIndex = MainForm.ActionPlanImageIndex
        LargeImageIndex = 5
        mSupportedFeatures = FolderFeatures.MultipleViews Or FolderFeatures.DetailsPanel Or FolderFeatures.NewItem
        InitializeControls()
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ActionPlanID
        End Get
    End Property

    Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
        Select Case viewType
            Case ContentViewType.GridView
                Return GetType(ActionPlansGridEXView)
        End Select
        Return MyBase.GetTypeOfView(viewType)
    End Function

    Public Overrides Function AddNew(ByVal parentFrm As Form) As Boolean
        Using bindHost As New BusinessLayer.UiBindHost
            Dim t As WellaBex.BusinessLayer.ActionPlan = WellaBex.BusinessLayer.ActionPlan.NewActionPlan()
            t.IsInteractive = True
            ' UpdateNewItem runs before the contact pre-fill, so a contact taken from the current
            ' selection is assigned after whatever UpdateNewItem set.
            UpdateNewItem(t)
            ' Every link in the chain is checked for Nothing first. The type test is exact (Is
            ' GetType), so only an item whose runtime type is Contact itself qualifies, and it is
            ' then read through IContactRefObject.
            If Not IsNothing(WellaBexApp.MainForm.CurrentContentView) AndAlso Not IsNothing(WellaBexApp.MainForm.CurrentContentView.CurrentItem) AndAlso WellaBexApp.MainForm.CurrentContentView.CurrentItem.GetType Is GetType(BusinessLayer.Contact) Then
                t.ContactId = CType(WellaBexApp.MainForm.CurrentContentView.CurrentItem, CommonData.IContactRefObject).ContactId
            End If
            Dim res As Boolean
            Using dlg = New ActionPlansDataForm(DataFormMode.AddNew)
                dlg.UIBindHost = bindHost
                ' The dialog gets a fixed size of 400 by 250 before it is shown.
                dlg.Size = New Size(400, 250)
                dlg.Text = "New Action Plan"
                dlg.DataSource = t
                res = (dlg.ShowDialog(parentFrm) = DialogResult.OK)
            End Using
            ' Order matters on OK. The owner is set after the dialog so the user cannot edit it.
            ' The plan is appended before DataProvider.Update so that the save includes it.
            ' DispatchUpdateViewCascade then runs from the root folder so other views show the new
            ' plan.
            If res Then
                t.OwnerId = WellaBexApp.UserId
                AppendToDataProvider(t)
                Me.DataProvider.Update()
                WellaBexApp.RootFolder.DispatchUpdateViewCascade(t, BusinessLayer.ObjectUpdateMode.UniversalUpdate, Nothing)

                Return True
            End If
        End Using
        Return False
    End Function

    Protected Overrides ReadOnly Property GetDetailsControlType() As System.Type
        Get
            Return (GetType(ActionPlanDetailControl))
        End Get
    End Property
End Class
