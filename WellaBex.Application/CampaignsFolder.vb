' Sets up the Campaigns folder and adds new campaigns to it. The constructor fills in the
' inherited name, load mode, image and feature fields before building the controls. The overrides
' tell the base folder which grid, details and tabs control types to create for campaigns. AddNew
' shows a modal data form on a fresh campaign and appends it to the folder's data provider only
' when the user confirms.
Imports WellaBex.BusinessLayer

''' <summary>
''' Campaign folder implementation
''' </summary>
''' <remarks></remarks>
Public Class CampaignsFolder
	Inherits ApplicationFolder(Of CampaignsDataProvider, Campaign)
       Private Const cFolderName As String = "Campaigns"
       Private Const cItemName As String = "Campaign"

       Public Sub New()
           mFolderName = cFolderName
           mItemName = cItemName

           mLoadMode = FolderLoadMode.Always

           ImageIndex = MainForm.CampaignsImageIndex
           ItemImageIndex = MainForm.CampaignsImageIndex
           LargeImageIndex = MainForm.CampaignsLargeImageIndex
           mSupportedFeatures = FolderFeatures.NewItem Or FolderFeatures.TabsPanel Or FolderFeatures.DetailsPanel

           ' Called after the name, image indices and feature flags are set, so all of them are in
           ' place when the controls are built.
           InitializeControls()

       End Sub

       Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
           Get
               Return ObjectTypeID.CampaignID
           End Get
       End Property

       Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
           ' Only the grid view is mapped here, and every other view type falls through to the
           ' base class's choice.
           Select Case viewType
               Case ContentViewType.GridView

                   Return GetType(CampaignsGridEXView)
           End Select

           Return MyBase.GetTypeOfView(viewType)
       End Function
       Public Overrides Function AddNew(ByVal parentFrm As System.Windows.Forms.Form) As Boolean
           Dim obj As Campaign = Campaign.NewCampaign
           obj.IsInteractive = True
           ' UpdateNewItem runs before the form is given the object, so any values it sets are
           ' already shown in the dialog.
           UpdateNewItem(obj)
           Dim bindHost As New UiBindHost
           Dim dlgRes As Boolean
           Try


               Using f As New CampaignsDataForm(DataFormMode.AddNew)

                   f.UIBindHost = bindHost
                   f.Text = "New Campaign"
                   f.DataSource = obj
                   dlgRes = (f.ShowDialog(parentFrm) = DialogResult.OK)


               End Using
               ' Only a confirmed dialog adds the campaign to the data provider; on Cancel the new
               ' object is dropped and False is returned.
               If dlgRes Then
                   AppendToDataProvider(obj)
                   Return True

               End If
           Finally
               ' Runs even if the form throws, so the bind host created above is disposed on every
               ' path out of the method.
               If bindHost IsNot Nothing Then DirectCast(bindHost, IDisposable).Dispose()
           End Try

           Return False

       End Function

       Protected Overrides ReadOnly Property GetDetailsControlType() As Type
           Get
               Return GetType(CampaignDetailControl)
           End Get
       End Property

       Protected Overrides ReadOnly Property GetTabsControlType() As Type
           Get
               Return GetType(CampaignDataTabsControl)
           End Get
       End Property
   End Class
