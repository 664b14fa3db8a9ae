' Edits the application's lookup lists and field layouts, using a navigation tree on the left and
' a tab control whose tab headers are hidden. Selecting a tree node maps the node's Name to a tab
' page. Many pages and their editor controls are created only when first shown, either by Show or
' by the SelectedTabChanged handler, and are then reused. Every tab page that holds a control must
' have an EditorControl as its first child. Save commits each page in turn and stops at the first
' failure, while Cancel reverts every page. The rebuild-cache button commits first, then recreates
' snapshots on a background worker behind a wait dialog.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class DictionaryEditorForm

    ''' <summary>
    ''' Can be Nothing. When it is set, the cache rebuild turns on its SkipChecking flag for each
    ''' object type the user left unchecked. The flags are only ever set to True here and never
    ''' cleared.
    ''' </summary>
    Friend ConfigChangeDetector As WellaBex.BusinessLayer.ConfigChangeDetector
    ''' <summary>
    ''' Holds the allow-delete scope for as long as a modal instance is open. It is Nothing for a
    ''' modeless form, so OnFormClosed has nothing to dispose in that case.
    ''' </summary>
    Private updateScope As IDisposable

    ''' <summary>
    ''' Sets up designer-created editors before the form loads. The states/provinces editor shows
    ''' 3-character codes, and the lead source items editor is bound to the lead source type.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.tpStateRegions.ObjectTypeID = ObjectTypeID.ProvinceID
        Me.tpStateRegions.ShowCodeLength = 3
        Me.tpStateRegions.ObjectTypeCaption = "State/Province"
        Me.LeadSourceItemsEditorControl1.ObjectTypeID = ObjectTypeID.LeadSourceTypeID
    End Sub

    ''' <summary>
    ''' MyBase.OnLoad raises Load, so DictionaryEditorForm_Load selects its start node before any
    ''' pruning below runs. In a single-version build it looks up Nodes("Accounts") while that node
    ''' still exists, even if the lines below later remove it.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Modal is True only when the form was opened with ShowDialog.
        If Me.Modal Then
            Me.updateScope = WellaBex.BusinessLayer.ConnectionManager.GetAllowDeleteScope("DictionaryEditor form")
        End If

        ' These three account nodes and Cases are removed for every user, whatever their
        ' permissions. The other branches are removed only when the user lacks read access to the
        ' matching module.
        HideNodes("AccountPhoneTypes")
        HideNodes("AccountBillingAddressTypes")
        HideNodes("AccountShippingAddressTypes")

        If Not Settings.HasAccessToModule(ObjectTypeID.AccountID, True, AccessPermissionLevels.Read) Then
            HideNodes("Accounts")
        End If

        If Not Settings.HasAccessToModule(ObjectTypeID.ContactID, True, AccessPermissionLevels.Read) Then
            HideNodes("Contacts")
        End If

        If Not Settings.HasAccessToModule(ObjectTypeID.OpportunityID, True, AccessPermissionLevels.Read) Then
            HideNodes("Opportunities")
        End If

        If Not Settings.HasAccessToModule(ObjectTypeID.QuotationID, True, AccessPermissionLevels.Read) Then
            HideNodes("Quotations")
        End If

        If Not Settings.HasAccessToModule(ObjectTypeID.LeadID, True, AccessPermissionLevels.Read) Then
            HideNodes("Leads")
        End If

        HideNodes("Cases")

        If Not Settings.HasAccessToModule(ObjectTypeID.TaskID, True, AccessPermissionLevels.Read) Then
            HideNodes("Activities")
        End If

        If Not Settings.HasAccessToModule(ObjectTypeID.SaleID, True, AccessPermissionLevels.Read) Then
            HideNodes("Sales")
        End If

        ' OrElse short-circuits, so the access check is skipped when campaigns are not supported
        ' at all. Either condition removes the node.
        If Not Campaigns.Supported OrElse
            Not Settings.HasAccessToModule(ObjectTypeID.CampaignID, True, AccessPermissionLevels.Read) Then
            HideNodes("Campaigns")
        End If

    End Sub

    ''' <summary>
    ''' Removes every node whose Name equals key, at any depth, because Find is called with
    ''' searchAllChildren set to True. Removing a parent also removes its whole subtree. When
    ''' nothing matches, Find returns an empty array and the loop does nothing.
    ''' </summary>
    Private Sub HideNodes(ByVal key As String)
        Dim nodes() As TreeNode = Me.tvwNavigate.Nodes.Find(key, True)
        If nodes IsNot Nothing Then
            For Each n As TreeNode In nodes
                n.Remove()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Releases the allow-delete scope before the base class raises FormClosed. This only happens
    ''' when OnLoad acquired the scope.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If Me.updateScope IsNot Nothing Then
            Me.updateScope.Dispose()
        End If
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Saves each tab page in tab order and skips pages whose editor was never created (those with
    ''' no controls), so only pages the user visited are saved. The DirectCast sits outside the Try,
    ''' so a first child that is not an EditorControl raises InvalidCastException straight to the
    ''' caller. For example, with pages A, B and C where B fails: A is saved, B is selected and
    ''' focused, C is not touched, and the result is False.
    ''' </summary>
    Private Function DoCommit() As Boolean
        For Each tabPage As Janus.Windows.UI.Tab.UITabPage In Me.tabEditor.TabPages
            If tabPage.Controls.Count > 0 Then
                Dim c As EditorControl = DirectCast(tabPage.Controls(0), EditorControl)
                Dim res As Boolean
                Dim err As Exception = Nothing
                Try
                    ' While Save runs, the application-wide hook brings this form's page to the
                    ' front. The Finally block clears the hook whether Save returns or throws, so
                    ' the lambda that captures this page never stays in place after the save.
                    WellaBexApp.OnBeforeShowAction =
                        Sub()
                            Me.tabEditor.SelectedTab = tabPage
                        End Sub
                    res = c.Save()
                Catch ex As Exception
                    res = False
                    err = ex
                Finally
                    WellaBexApp.OnBeforeShowAction = Nothing
                End Try
                ' res is False both when Save returned False and when it threw. err tells the two
                ' cases apart, and only a thrown exception is passed to ShowEx.
                If Not res Then
                    Me.tabEditor.SelectedTab = tabPage
                    c.Focus()
                    If err IsNot Nothing Then
                        GCF.LogService.ShowEx(err)
                    End If
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Bound to the Save button. It closes the form with OK only when every visited page has saved.
    ''' Otherwise the form stays open on the page that failed.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If Me.DoCommit Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs inside MyBase.OnLoad, before OnLoad prunes nodes by permission. These key lookups need
    ''' the designer tree to contain UsersTeams, Users, Accounts and AccountDetailFields as shown,
    ''' because a missing key returns Nothing and the member call then fails. Setting SelectedNode
    ''' raises AfterSelect, which opens the first page.
    ''' </summary>
    Private Sub DictionaryEditorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If WellaBexApp.IsSingleVersion Then
            Me.tvwNavigate.Nodes("UsersTeams").Remove()
            Me.tvwNavigate.SelectedNode = Me.tvwNavigate.Nodes("Accounts").Nodes("AccountDetailFields")
        Else
            Me.tvwNavigate.SelectedNode = Me.tvwNavigate.Nodes("UsersTeams").Nodes("Users")
        End If

        ' Looks only at top-level nodes and their direct children, so a matching name deeper in
        ' the tree stays in place. Matches are collected first and removed afterwards, because
        ' removing by index inside the loop would shift the items. For example, with children [X,
        ' AccountRelTypes, ContactRelTypes], removing index 1 would move ContactRelTypes to index
        ' 1, and j = 2 would then run past the end.
        If Not WellaBex.BusinessLayer.RelationshipTypes.Supported Then
            Dim nodesToRemove As New List(Of TreeNode)
            For i As Integer = 0 To Me.tvwNavigate.Nodes.Count - 1
                Dim n = Me.tvwNavigate.Nodes(i)
                For j As Integer = 0 To n.Nodes.Count - 1
                    Dim sub_n = n.Nodes(j)
                    If sub_n.Name.EndsWith("RelTypes") Then
                        nodesToRemove.Add(sub_n)
                    End If
                Next
            Next
            For Each n As TreeNode In nodesToRemove
                n.Remove()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Calls Cancel on every page that has an editor, without stopping early, then closes the form
    ''' without setting DialogResult itself.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        For Each tabPage As Janus.Windows.UI.Tab.UITabPage In Me.tabEditor.TabPages
            If tabPage.Controls.Count > 0 Then
                Dim c As EditorControl = DirectCast(tabPage.Controls(0), EditorControl)
                c.Cancel()
            End If
        Next

        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles ManageClicked for the user groups editor; the handler is attached in Show. The group
    ''' is saved only when the member selector returns OK. Cancel is set whenever a group was
    ''' selected, whatever the dialog returned, and with no selection the event arguments are left
    ''' unchanged.
    ''' </summary>
    Private Sub OnDefineGroupMembers(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim ctrl = DirectCast(sender, NamedObjectsEditorControl)
        Dim ug As NamedObject = TryCast(ctrl.SelectedItem, NamedObject)
        If ug IsNot Nothing Then
            Using frm As New UserGroupSelectorDataForm
                frm.Init(ug)
                If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ug.SaveObject()
                End If
            End Using
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Creates the page's editor once, choosing it by the page Key, then selects the page. A page
    ''' that already holds a control is reused as is, so its unsaved edits are kept. Captions are
    ''' copied from lblCaption when the editor is created, so they reflect the node text that was
    ''' selected first.
    ''' </summary>
    Private Sub Show(ByVal p As Janus.Windows.UI.Tab.UITabPage)
        If p.Controls.Count = 0 Then
            Dim c As Control
            Select Case p.Key
                ' Only the user groups editor shows the manage button, and its clicks are routed
                ' to OnDefineGroupMembers.
                Case "UserGroups"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.UserGroupID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    ctrl.ManageVisible = True
                    AddHandler ctrl.ManageClicked, AddressOf OnDefineGroupMembers
                    c = ctrl
                Case "ProductOptions"
                    Dim ctrl As New ProductSettingsEditor
                    c = ctrl
                Case "PriceLevels"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.PriceLevelId
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "CryptoKeys"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.CryptoKeyID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    ' Only the key editor turns on permission editing among these editors.
                    ctrl.AllowEditPermissions = True
                    c = ctrl
                Case "ContactPrefixes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.ContactPrefixes
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "ContactSuffixes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.ContactSuffixes
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "ActivityCat1"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.ActivityCat1
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    ' Both activity category lists take their display name from a user-defined
                    ' field, TaskCategory1 here and TaskCategory2 below.
                    ctrl.DisplayNameUDFID = UserDefinedFieldId.TaskCategory1
                    c = ctrl
                Case "ActivityCat2"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.ActivityCat2
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    ctrl.DisplayNameUDFID = UserDefinedFieldId.TaskCategory2
                    c = ctrl
                ' ObjectTypeID is set after c is assigned, which works because c and ctrl refer to
                ' the same control.
                Case "Leads", "LeadsDetailFields"
                    Dim ctrl As New ObjectDetailFieldsEditorControl
                    c = ctrl
                    ctrl.ObjectTypeID = ObjectTypeID.LeadID
                Case "LeadSourceTypes", "LeadSources"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.LeadSourceTypeID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "LeadSelectables"
                    Dim ctrl As New LeadSelectableEditorControl
                    c = ctrl
                Case "CampaignsDetailFields"
                    Dim ctrl As New ObjectDetailFieldsEditorControl
                    c = ctrl
                    ctrl.ObjectTypeID = ObjectTypeID.CampaignID
                Case "LeadStages"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.LeadStageID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "LeadQuality"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.LeadQualityID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "Cases", "CasesDetailFields"
                    Dim ctrl As New ObjectDetailFieldsEditorControl
                    c = ctrl
                    ctrl.ObjectTypeID = ObjectTypeID.CaseID
                Case "CasesStatus"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.CaseStatusID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "CasesCategories"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.CaseCategoryID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "Campaigns", "CampaignsDetailFields"
                    Dim ctrl As New ObjectDetailFieldsEditorControl
                    c = ctrl
                    ctrl.ObjectTypeID = ObjectTypeID.CampaignID
                Case "CampaignsStatuses"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.CampaignStatusID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                Case "CampaignsTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.CampaignTypeID
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                ' These Case values are designer page keys read at run time, so changing a page's
                ' Key in the designer changes which branch matches.
                Case tpAccessProfiles.Key
                    Dim ctrl As New AccessProfileEditorControl
                    c = ctrl
                Case tpAccountRelTypes.Key
                    Dim ctrl As New RelationshipTypesEditorControl
                    ctrl.ObjectType = ObjectType.Account
                    c = ctrl
                Case tpContactRelTypes.Key
                    Dim ctrl As New RelationshipTypesEditorControl
                    ctrl.ObjectType = ObjectType.Contact
                    c = ctrl
                Case tpOppRelTypes.Key
                    Dim ctrl As New RelationshipTypesEditorControl
                    ctrl.ObjectType = ObjectType.Opportunity
                    c = ctrl
                Case tpTimeZones.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.TimeZoneID
                    ctrl.ObjectTypeCaption = "Time Zones"
                    c = ctrl
                Case tpQuotationStatusActive.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.QuotationStatusActive
                    ctrl.ObjectTypeCaption = "Quotation Status / Active Quotations"
                    c = ctrl
                Case tpQuotationStatusAccepted.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.QuotationStatusAccepted
                    ctrl.ObjectTypeCaption = "Quotation Status / Accepted Quotations"
                    c = ctrl
                ' Also matches the literal key, so either form of the key opens the
                ' rejected-status editor.
                Case tpQuotationStatusRejected.Key, "QuotationStatusRejected"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.QuotationStatusRejected
                    ctrl.ObjectTypeCaption = "Quotation Status / Rejected Quotations"
                    c = ctrl
                Case tpQuotationStatusLost.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.QuotationStatusLost
                    ctrl.ObjectTypeCaption = "Quotation Status / Lost Quotations"
                    c = ctrl
                Case tpQuotationStatusOther.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.QuotationStatusOther
                    ctrl.ObjectTypeCaption = "Quotation Status / Other Quotations"
                    c = ctrl
                Case tpSalesStatus.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.SaleStatus
                    ctrl.ObjectTypeCaption = "Sale Status"
                    c = ctrl
                Case "Countries"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = ObjectTypeID.CountryID
                    ' Countries use 2-character codes, while the states editor set up in the
                    ' constructor uses 3.
                    ctrl.ShowCodeLength = 2
                    ctrl.ObjectTypeCaption = "Country"
                    c = ctrl
                Case "ContactPhoneTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = WellaBex.BusinessLayer.Coords.ContactPhoneTypeID
                    ctrl.ObjectTypeCaption = "Contact Phone Type"
                    c = ctrl
                Case "ContactAddressTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = WellaBex.BusinessLayer.Coords.ContactAddressTypeID
                    ctrl.ObjectTypeCaption = "Contact Address Type"
                    c = ctrl
                Case "ContactEmailTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = WellaBex.BusinessLayer.Coords.ContactEmailTypeID
                    ctrl.ObjectTypeCaption = "Contact Email Type"
                    c = ctrl
                Case "AccountPhoneTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = WellaBex.BusinessLayer.Coords.AccountPhoneTypeID
                    ctrl.ObjectTypeCaption = "Account Phone Type"
                    c = ctrl
                Case "AccountShippingAddressTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = WellaBex.BusinessLayer.Coords.AccountShippingAddressTypeID
                    ctrl.ObjectTypeCaption = "Account Shipping Address Type"
                    c = ctrl
                Case "AccountBillingAddressTypes"
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeID = WellaBex.BusinessLayer.Coords.AccountBillingAddressTypeID
                    ctrl.ObjectTypeCaption = "Account Billing Address Type"
                    c = ctrl

                Case Else
                    ' Every key that reaches this method, whether through Show(key) or the
                    ' AfterSelect fallback, needs a Case above or the selection throws.
                    Throw New System.NotImplementedException("Show: " & p.Key)
            End Select
            ' After the control is added, Controls.Count is no longer 0, so later calls for this
            ' page skip creation.
            c.Dock = DockStyle.Fill
            p.Controls.Add(c)
        End If
        SetSelectedTab(p)
    End Sub
    ''' <summary>
    ''' Maps a string key to a page created on demand, so selecting the same node again returns the
    ''' same page and editor. For example, the first selection of PriceLevels creates and registers
    ''' the page, and the second finds it here.
    ''' </summary>
    Private dictPages As New Dictionary(Of String, Janus.Windows.UI.Tab.UITabPage)
    ''' <summary>
    ''' The tab text is taken from lblCaption, which AfterSelect sets before it calls here. The new
    ''' page is added to TabPages before Show(p) creates its editor.
    ''' </summary>
    Private Sub Show(ByVal key As String)
        Dim p As Janus.Windows.UI.Tab.UITabPage
        If Not Me.dictPages.ContainsKey(key) Then
            p = New Janus.Windows.UI.Tab.UITabPage
            p.Key = key
            p.Text = Me.lblCaption.Text
            Me.dictPages.Add(key, p)
            Me.tabEditor.TabPages.Add(p)
        Else
            p = dictPages(key)
        End If
        Me.Show(p)
    End Sub

    ''' <summary>
    ''' Designer pages can be detached from the tab control (Parent is Nothing), so they are added
    ''' back before being selected. Changing the selection raises SelectedTabChanged, which creates
    ''' editors for some designer pages.
    ''' </summary>
    Private Sub SetSelectedTab(ByVal tab As Janus.Windows.UI.Tab.UITabPage)
        If tab.Parent Is Nothing Then
            Me.tabEditor.TabPages.Add(tab)
        End If

        Me.tabEditor.SelectedTab = tab
    End Sub

    ''' <summary>
    ''' Keyed by the TreeNode object rather than its Name, for nodes that have no explicit Case in
    ''' AfterSelect. Show then needs the page Key, which is the node Name, to match a Case there.
    ''' </summary>
    Private cachePages As New Dictionary(Of System.Windows.Forms.TreeNode, Janus.Windows.UI.Tab.UITabPage)

    ''' <summary>
    ''' Sets the caption first, because Show and the editors it creates read lblCaption. Group nodes
    ''' such as Accounts or Contacts open their default child's page and show that child's FullPath,
    ''' which joins node texts from the root with the tree's PathSeparator.
    ''' </summary>
    Private Sub tvwNavigate_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles tvwNavigate.AfterSelect

        Me.lblCaption.Text = e.Node.Text

        Dim hideTabs As Boolean = False

        Select Case e.Node.Name
            Case "UserGroups"
                Show(e.Node.Name)
            Case "PriceLevels"
                Show(e.Node.Name)
            Case "ActivityCat1"
                Show(e.Node.Name)
            Case "ActivityCat2"
                Show(e.Node.Name)
            ' Both node names use one page key, so the group node and its detail-fields child
            ' share a single editor instance.
            Case "Leads", "LeadsDetailFields"
                Show("LeadsDetailFields")
            Case "LeadSourceTypes"
                Show(e.Node.Name)
            ' Passes the designer's lead source page directly, so any control the designer placed
            ' on it is reused rather than created by Show.
            Case "LeadSources"
                Show(Me.tpLeadSources)
            Case "Campaigns", "CampaignsDetailFields"
                Show("CampaignsDetailFields")
            Case "LeadSelectables"
                Show(e.Node.Name)
            Case "LeadStages"
                Show(e.Node.Name)
            Case "LeadQuality"
                Show(e.Node.Name)
            Case "Cases", "CasesDetailFields"
                Show("CasesDetailFields")
            Case "CasesStatus"
                Show(e.Node.Name)
            Case "CasesCategories"
                Show(e.Node.Name)
            Case "ContactPrefixes"
                Show(e.Node.Name)
            Case "ContactSuffixes"
                Show(e.Node.Name)
            Case "StatesProvinces"
                Me.lblCaption.Text = "States/Provinces"
                Show(Me.tpProvinces)
            Case "AccessProfiles"
                Me.lblCaption.Text = "Access Profiles"
                Show(Me.tpAccessProfiles)
            Case "QuotationStatusOther"
                Me.lblCaption.Text = "Quotation status / Other"
                Show(Me.tpQuotationStatusOther)
            Case "QuotationStatusLost"
                Me.lblCaption.Text = "Quotation status / Lost"
                Show(Me.tpQuotationStatusLost)
            Case "QuotationStatusRejected"
                Me.lblCaption.Text = "Quotation status / Rejected"
                Show(Me.tpQuotationStatusRejected)
            Case "QuotationStatusAccepted"
                Me.lblCaption.Text = "Quotation status / Accepted"
                Show(Me.tpQuotationStatusAccepted)
            ' The QuotationStatus group node opens the Active status page.
            Case "QuotationStatusActive", "QuotationStatus"
                Me.lblCaption.Text = "Quotation status / Active"
                Show(Me.tpQuotationStatusActive)
            Case "SalesStatus"
                Me.lblCaption.Text = "Sales Status List"
                Show(Me.tpSalesStatus)
            Case "AccountRelTypes"
                Me.lblCaption.Text = "Account Relationship Types"
                Show(Me.tpAccountRelTypes)
            Case "ContactRelTypes"
                Me.lblCaption.Text = "Contact Relationship Types"
                Show(Me.tpContactRelTypes)
            Case "OppRelTypes"
                Me.lblCaption.Text = "Opportunity Relationship Types"
                Show(Me.tpOppRelTypes)
            Case "Accounts"
                Me.lblCaption.Text = e.Node.Nodes("AccountDetailFields").FullPath
                SetSelectedTab(Me.tpAccountDetailFields)
            Case "AccountDetailFields"
                SetSelectedTab(Me.tpAccountDetailFields)
            Case "AccountOptionFields"
                SetSelectedTab(Me.tpAccountOptionFields)
            Case "AccountTabs"
                SetSelectedTab(Me.tpAccountTabs)
            Case "AccountType1"
                SetSelectedTab(Me.tpAccountTypes1)
            Case "AccountType2"
                SetSelectedTab(Me.tpAccountTypes2)
            Case "Contacts"
                Me.lblCaption.Text = e.Node.Nodes("ContactDetailFields").FullPath
                SetSelectedTab(Me.tpContactDetailFields)
            Case "ContactDetailFields"
                SetSelectedTab(Me.tpContactDetailFields)
            Case "ContactOptionFields"
                SetSelectedTab(Me.tpContactOptionFields)
            Case "ContactTabs"
                SetSelectedTab(Me.tpContactTabs)
            Case "ContactType1"
                SetSelectedTab(Me.tpContactTypes1)
            Case "ContactType2"
                SetSelectedTab(Me.tpContactTypes2)
            Case "Opportunities"
                Me.lblCaption.Text = e.Node.Nodes("OpportunityDetailFields").FullPath
                SetSelectedTab(Me.tpOpportunityDetailFields)
            Case "OpportunityDetailFields"
                SetSelectedTab(Me.tpOpportunityDetailFields)
            Case "OpportunityOptionFields"
                SetSelectedTab(Me.tpOpportunityOptionFields)
            Case "OpportunityTabs"
                SetSelectedTab(Me.tpOpportunityTabs)
            Case "Products"
                If Me.tpProducts.Parent Is Nothing Then
                    Me.tabEditor.TabPages.Add(Me.tpProducts)
                End If
                SetSelectedTab(Me.tpProducts)
            Case "SalesStages"
                SetSelectedTab(Me.tpSalesStages)
            Case "DecisionRoles"
                SetSelectedTab(Me.tpDecisionRoles)
            Case "LeadSources"
                SetSelectedTab(Me.tpLeadSources)
            Case "Activities"
                Me.lblCaption.Text = e.Node.Nodes("ActivityTypes").FullPath
                SetSelectedTab(Me.tpActivityTypes)
            Case "ActivityTypes"
                SetSelectedTab(Me.tpActivityTypes)
            Case "ActionPlans"
                SetSelectedTab(Me.tpActionPlans)
            Case "UsersTeams"
                Me.lblCaption.Text = e.Node.Nodes("Users").FullPath
                SetSelectedTab(Me.tpUsers)
            Case "Users"
                SetSelectedTab(Me.tpUsers)
            Case "Teams"
                SetSelectedTab(Me.tpTeams)
            Case "Regions"
                SetSelectedTab(Me.tpRegions)
            Case "TimeZones"
                SetSelectedTab(Me.tpTimeZones)
            Case "SalesDetailFields", "Sales"
                SetSelectedTab(Me.tpSalesDetailFields)
            Case "Options"
                SetSelectedTab(Me.tpOptions)
            Case "Quotations"
                Me.lblCaption.Text = e.Node.Nodes("QuotationDetailFields").FullPath
                SetSelectedTab(Me.tpQuotationDetailFields)
            Case "QuotationDetailFields"
                SetSelectedTab(Me.tpQuotationDetailFields)
            Case "QuotationTerms"
                SetSelectedTab(Me.tpQuotationTerms)
            ' Any other node gets a page keyed by its Name, created on its first selection and
            ' cached per node.
            Case Else
                If Not Me.cachePages.ContainsKey(e.Node) Then
                    Dim page As New Janus.Windows.UI.Tab.UITabPage
                    page.Key = e.Node.Name
                    Me.tabEditor.TabPages.Add(page)
                    Me.cachePages.Add(e.Node, page)
                End If
                Show(Me.cachePages(e.Node))
        End Select
        ' Tab headers are hidden every time, so the tree is the only way to move between pages.
        Me.tabEditor.ShowTabs = False


        ' Notifies the newly selected editor. When the selected page has no controls, Controls(0)
        ' throws and the exception is swallowed. TryCast returns Nothing for a control that is not
        ' an EditorControl.
        Try
            Dim ed As EditorControl
            ed = TryCast(Me.tabEditor.SelectedTab.Controls(0), EditorControl)
            If ed IsNot Nothing Then
                ed.OnSelectedPage()
            End If
        Catch
            ' do nothing
        End Try


    End Sub


    ''' <summary>
    ''' After the user confirms which object types to rebuild, pending edits are committed first. If
    ''' any page fails to save, the rebuild is abandoned and the form stays enabled on the failing
    ''' page.
    ''' </summary>
    Private Sub btnRecreateCache_Click(sender As Object, e As System.EventArgs) Handles btnRecreateCache.Click

        Using frm As New ConfirmResetCache
            If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                If Not Me.DoCommit() Then
                    Return
                End If

                ' The form stays disabled until the worker completes. The completion handler then
                ' closes the form, or enables it again if the rebuild failed.
                Me.Enabled = False

                ' Created before the worker starts, so the completion handler always has a wait
                ' form to close.
                Me.frmWait = New WaitStatusForm

                If Me.ConfigChangeDetector IsNot Nothing Then
                    If Not frm.CheckedAccounts Then
                        Me.ConfigChangeDetector.SkipCheckingAccounts = True
                    End If

                    If Not frm.CheckedContacts Then
                        Me.ConfigChangeDetector.SkipCheckingContacts = True
                    End If

                    If Not frm.CheckedOpportunities Then
                        Me.ConfigChangeDetector.SkipCheckingOpportunities = True
                    End If

                    If Not frm.CheckedQuotations Then
                        Me.ConfigChangeDetector.SkipCheckingQuotations = True
                    End If

                    ' The Orders checkbox drives both the Sales skip flag and mask.Sales.
                    If Not frm.CheckedOrders Then
                        Me.ConfigChangeDetector.SkipCheckingSales = True
                    End If

                    If Not frm.CheckedCases Then
                        Me.ConfigChangeDetector.SkipCheckingCases = True
                    End If

                    If Not frm.CheckedCampaigns Then
                        Me.ConfigChangeDetector.SkipCheckingCampaigns = True
                    End If

                    If Not frm.CheckedLeads Then
                        Me.ConfigChangeDetector.SkipCheckingLeads = True
                    End If
                End If

                ' The mask also carries Tasks, which has no matching skip flag on the change
                ' detector.
                Dim mask As New ObjectTypeMask
                mask.Accounts = frm.CheckedAccounts
                mask.Contacts = frm.CheckedContacts
                mask.Opportunities = frm.CheckedOpportunities
                mask.Quotations = frm.CheckedQuotations
                mask.Sales = frm.CheckedOrders
                mask.Cases = frm.CheckedCases
                mask.Campaigns = frm.CheckedCampaigns
                mask.Leads = frm.CheckedLeads
                mask.Tasks = frm.CheckedTasks

                ' The mask reaches DoWork as e.Argument. ShowDialog blocks this handler until
                ' RunWorkerCompleted closes the wait form.
                Me.BackgroundWorker1.RunWorkerAsync(mask)
                Me.frmWait.ShowDialog()

            End If
        End Using


    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork finishes. Closing the wait form ends the ShowDialog call
    ''' in btnRecreateCache_Click. On failure the form is re-enabled and the error shown; on success
    ''' the form closes with OK.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.frmWait.Close()
        Me.frmWait.Dispose()
        If e.Error IsNot Nothing Then
            Me.Enabled = True
            GCF.LogService.ShowEx(e.Error)
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on a worker thread, and any exception it throws arrives in RunWorkerCompleted as
    ''' e.Error. e.Argument is typed Object and is converted to ObjectTypeMask implicitly.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim mask As ObjectTypeMask = e.Argument
        WellaBex.BusinessLayer.SnapshotHelperBase(Of WellaBex.BusinessLayer.AccountsSnapshotHelper).Recreate(mask)
    End Sub

    ''' <summary>
    ''' Shared between the click handler, which creates and shows it, and the completion handler,
    ''' which closes and disposes it.
    ''' </summary>
    Private frmWait As WaitStatusForm

    ''' <summary>
    ''' Creates editors for designer pages that reach selection through SetSelectedTab while still
    ''' empty. An empty page whose key is not listed here throws, so every such page must either
    ''' already hold a control or have a Case here.
    ''' </summary>
    Private Sub tabEditor_SelectedTabChanged(sender As Object, e As Janus.Windows.UI.Tab.TabEventArgs) Handles tabEditor.SelectedTabChanged
        If e.Page.Controls.Count = 0 Then
            Dim c As Control = Nothing
            Select Case e.Page.Key
                Case Me.tpTimeZones.Key
                    Dim ctrl As New NamedObjectsEditorControl
                    ctrl.ObjectTypeCaption = Me.lblCaption.Text
                    c = ctrl
                    ctrl.ObjectTypeID = ObjectTypeID.TimeZoneID
                Case Me.tpRegions.Key
                    c = New SaleRegionItemsEditorControl
                Case Me.tpOptions.Key
                    c = New AccountSettingsEditor
                Case Me.tpSalesDetailFields.Key
                    Dim ctrl As New ObjectDetailFieldsEditorControl
                    c = ctrl
                    ctrl.ObjectTypeID = ObjectTypeID.SaleID
                Case Me.tpContactOptionFields.Key
                    Dim ctrl As New ContactOptionFieldsEditorControl
                    c = ctrl
            End Select
            ' c stays Nothing only when no Case matched, and that is what triggers the exception
            ' below.
            If c IsNot Nothing Then
                c.Dock = DockStyle.Fill
                e.Page.Controls.Add(c)
            Else
                Throw New NotImplementedException(String.Format("Page doesn't have controls: {0}", e.Page.Key))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Feeds the selected country code to the states editor as its source. The states editor is
    ''' hidden while no country is selected, that is, when the code is Nothing or empty.
    ''' </summary>
    Private Sub tpStateCountry_ValueChanged(sender As Object, e As System.EventArgs) Handles tpStateCountry.ValueChanged
        Me.tpStateRegions.SourceID = Me.tpStateCountry.SelectedCode
        Me.tpStateRegions.Visible = Not String.IsNullOrEmpty(Me.tpStateRegions.SourceID)
    End Sub

End Class
