' Presents an account's data as tabs: BindDataTabs binds each tab page control's DataSource to a
' property of the account data source, registers has-data accessors and shows or hides tabs by
' feature support and user access. When the tab layout loads, built-in tabs get fixed captions and
' GUID-keyed custom tabs take their names from the account tab list, while unknown or repeated
' ones are hidden and the layout is saved. Relationship and sales page controls are created on
' first selection of their tab, and OnContentTabChanged binds them then or otherwise re-reads the
' selected control's bound values.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' Summary description for AccountDataTabsControl.
''' </summary>
Partial Public Class AccountDataTabsControl
    Inherits DataTabsControl

    ''' <summary>
    ''' Stays Nothing until the relationships tab is first handled by OnContentTabChanged, then
    ''' reused.
    ''' </summary>
    Private relationshipsDataPageControl1 As RelationshipDataPageControl
    ''' <summary>
    ''' Created lazily like the relationships control and set to account columns once, at creation.
    ''' </summary>
    Private salesDataPageControl1 As SalesDataTabPageControl

#Region " Windows Form Designer generated code "

    Public Sub New()

        'This call is required by the Windows.Forms Form Designer.
        InitializeComponent()

    End Sub

#End Region

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

    End Sub
#Region "Overrides"

    Protected Overrides Sub BindDataTabs()
        MyBase.BindDataTabs()

        ' Without a data source none of the bindings, accessors or tab visibility below are
        ' applied.
        If Me.DataSource Is Nothing Then Exit Sub

        'Do Bindings here
        AddBinding(Me.AccountSubsDataTabPageControl1, "DataSource", "Subs")
        AddBinding(Me.OptionDataTabPageControl1, "DataSource", "OptionDatas")
        AddBinding(Me.NotesDataTabPageControl1, "DataSource", "NotesAsync")
        AddBinding(Me.ContactsDataTabPageControl1, "DataSource", "ContactsAsync")
        AddBinding(Me.OpportunitiesDataTabPageControl1, "DataSource", "OpportunitiesAsync")
        AddBinding(Me.QuotationsDataTabPageControl1, "DataSource", "QuotationsAsync")
        AddBinding(Me.AttachmentsDataTabPageControl1, "DataSource", "AttachmentsAsync")
        AddBinding(Me.ActivitiesDataTabPageControl1, "DataSource", "")

        ' The branches control also gets the account Name, but only when its own binding was
        ' added.
        If AddBinding(Me.BranchesDataTabPageControl1, "DataSource", "Branches") Then
            If Not Me.DataSource Is Nothing Then 'the control shows the Account.Name
                If Not BizUtils.IsLinqTable(Me.DataSource) Then
                    ' One-way binding: Never means edits in the control are not written back to
                    ' the account, and LINQ table sources are skipped.
                    Me.BranchesDataTabPageControl1.DataBindings.Add("AccountName", Me.DataSource, "Name").DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.Never
                End If
            End If
        End If

        AddHasDataAccessor(Me.salesTabPage, "SalesAsync")
        AddHasDataAccessor(Me.relationshipsTabPage, "Relationships")
        AddHasDataAccessor(Me.activitiesTabPage, "AllActivities")
        Me.AddCustomTabAccessor("TabDatas")

        ' Relationships are offered only when the feature is supported and at least one cached
        ' relationship type starts from accounts.
        Me.ShowTabPage(Me.relationshipsTabPage,
                       Relationships.Supported AndAlso GlobalCache.Instance.GetRelationshipTypes().Any(Function(x) x.SourceObjectTypeID = ObjectTypeID.AccountID))
        Me.ShowTabPage(Me.salesTabPage, Sales.Supported AndAlso Settings.UserHasAccessTo(ObjectTypeID.SaleID))
        Me.ShowTabPage(Me.opportunitiesTabPage, Settings.UserHasAccessTo(ObjectTypeID.OpportunityID))
        Me.ShowTabPage(Me.quotationsTabPage, Settings.UserHasAccessTo(ObjectTypeID.QuotationID))

        ' Nothing makes OnContentTabChanged fall back to the selected tab, so the visible tab is
        ' initialized right after binding.
        OnContentTabChanged(Nothing)

    End Sub

    Public Overrides Sub UpdateActivities()
        Me.ActivitiesDataTabPageControl1.UpdateView()
    End Sub

    ''' <summary>
    ''' Supplies the account custom tab list that LayoutLoad checks custom page keys against.
    ''' </summary>
    Friend Overrides Function GetTabList() As ICustomTabList
        Return AccountTabList.GetTabList()
    End Function

    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad
        Try
            Dim tabList = GetTabList()

            ' Pages to hide are gathered and hidden after the loop; showed holds custom ids
            ' already handled so a later page with the same id is hidden.
            Dim hidden As New List(Of Janus.Windows.UI.Tab.UITabPage), showed As New HashSet(Of Guid)

            'display the label of the custom tabs
            For Each page As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages
                Select Case page.Key
                    Case Me.contactsTabPage.Key
                        page.Text = "Contacts"
                    Case Me.brunchesTabPage.Key
                        page.Text = "Sites"
                    Case Me.subsTabPage.Key
                        page.Text = "Subs"
                    Case Me.opportunitiesTabPage.Key
                        page.Text = "Opportunities"
                    Case Me.quotationsTabPage.Key
                        page.Text = "Quotations"
                    Case Me.activitiesTabPage.Key
                        page.Text = "Activities"
                    Case Me.optionalFieldsTabPage.Key
                        page.Text = "More Details"
                    Case Me.relationshipsTabPage.Key
                        page.Text = "Relationships"
                    Case Me.notesTabPage.Key
                        page.Text = "Notes"
                    Case Me.attachmentsTabPage.Key
                        page.Text = "Attachments"
                    Case Else
                        'Get page id
                        Dim pageId As Guid = Guid.Empty
                        ' Keys under 32 characters are not parsed, and unparseable ones throw
                        ' silently, so both keep Guid.Empty and the page is skipped untouched.
                        Try
                            If page.Key.Length >= 32 Then
                                pageId = New Guid(page.Key)
                            End If
                        Catch
                        End Try

                        If pageId = Guid.Empty Then Continue For

                        'this is a custom page
                        If tabList.Contains(pageId) AndAlso showed.Add(pageId) Then
                            For Each info In tabList.GetInfo()
                                ' Compares with the GUID's default lowercase hyphenated text, so a
                                ' key that parses but is written differently gets no caption.
                                If info.Id.ToString() = page.Key Then
                                    page.Text = info.Name
                                End If
                            Next
                        Else 'if page was hidden
                            hidden.Add(page)
                        End If
                End Select
            Next

            'hide all the hidden tabs
            For Each page In hidden
                ShowTabPage(page, False)
            Next

            ' The layout is saved only when tabs were hidden, persisting their removal.
            If hidden.Any() Then
                SaveLayout()
            End If

            InitSelectedTab()
        Catch ex As Exception
            ' Errors in captioning or hiding are shown through the log service instead of escaping
            ' the layout event.
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub contentTabs_SelectedTabChanged(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles contentTabs.SelectedTabChanged
        OnContentTabChanged(e.Page)
    End Sub

    Private Sub OnContentTabChanged(ByVal page As Janus.Windows.UI.Tab.UITabPage)
        'Initialize all the datatab controls here
        If page Is Nothing Then page = Me.contentTabs.SelectedTab
        If page Is Nothing Then Exit Sub

        Dim isBound = False, tabControl As Control = Nothing
        ' Binding is attempted only for an empty page or one whose first control has no
        ' DataSource; that control must be a DataTabPageControl or DirectCast throws.
        If page.Controls.Count = 0 OrElse DirectCast(page.Controls(0), DataTabPageControl).DataSource Is Nothing Then
            Dim sourcePropertyName As String

            Select Case page.Key
                Case relationshipsTabPage.Key
                    If relationshipsDataPageControl1 Is Nothing Then
                        relationshipsDataPageControl1 = New RelationshipDataPageControl
                    End If
                    tabControl = Me.relationshipsDataPageControl1

                    sourcePropertyName = "Relationships"
                Case salesTabPage.Key
                    If Me.salesDataPageControl1 Is Nothing Then
                        Me.salesDataPageControl1 = New SalesDataTabPageControl()
                        Me.salesDataPageControl1.ShowColumns(SalesDataTabPageControl.Mode.Account)
                    End If
                    tabControl = Me.salesDataPageControl1

                    sourcePropertyName = "SalesAsync"
                Case Else
                    sourcePropertyName = ""
                    tabControl = Nothing
            End Select

            If tabControl IsNot Nothing Then
                ' The reused control may already sit on the page with a cleared DataSource, so it
                ' is added only once.
                If Not page.Controls.Contains(tabControl) Then
                    tabControl.Dock = DockStyle.Fill

                    page.Controls.Add(tabControl)
                End If

                If Not String.IsNullOrEmpty(sourcePropertyName) Then
                    AddBinding(tabControl, "DataSource", sourcePropertyName)
                    isBound = True
                End If
            End If
        End If

        ' When nothing was newly bound, a page with exactly one control has that control refresh
        ' its bound values; pages with none or several are left alone.
        If Not isBound Then
            If tabControl Is Nothing AndAlso page.Controls.Count = 1 Then tabControl = page.Controls(0)
            If tabControl IsNot Nothing Then
                ReadBoundValues(tabControl)
            End If
        End If
    End Sub

#End Region

End Class
