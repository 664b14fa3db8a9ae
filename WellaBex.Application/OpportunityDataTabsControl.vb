' Shows an opportunity's related data as tab pages, binding each page control's DataSource to a
' named member of the opportunity. BindDataTabs wires the fixed pages, adds a one-way
' "Opportunity" binding to several of them, passes a support check to ShowTabPage for the
' relationships and history pages, and rebinds custom tabs to "TabDatas". Selecting a tab calls
' OnContentTabChanged, which builds the relationships, history or products control on first visit
' and binds it, or otherwise rereads the page's bound values. LayoutLoad retitles the fixed pages
' and removes GUID-keyed pages that are absent from the opportunity tab list or repeat an earlier
' key.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Janus.Windows.UI.Tab


Partial Public Class OpportunityDataTabsControl
    Inherits DataTabsControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Created on first visit by OnContentTabChanged and kept in these fields, so each control is
    ''' built at most once per instance and reused on later visits.
    ''' </summary>
    Private relationshipsDataPageControl1 As RelationshipDataPageControl
    Private productsDataPageControl As DocumentItemsDataTabPageControl
    Private historyDataPageControl As ContactHistoryActivitiesDataTabPageControl

    ''' <summary>
    ''' The base binding runs first; with no data source there is nothing to bind to, so the method
    ''' returns early.
    ''' </summary>
    Protected Overrides Sub BindDataTabs()
        MyBase.BindDataTabs()

        If (Me.DataSource Is Nothing) Then
            Return
        End If

        AddBinding(OptionDataTabPageControl1, "DataSource", "OptionDatas")
        AddBinding(NotesDataTabPageControl1, "DataSource", "Notes")
        AddBinding(OpportunityAttachmentsDataTabPageControl1, "DataSource", "Attachments")
        AddBinding(DecisionTeamMembersDataTabPageControl1, "DataSource", "DecisionTeamMembers")

        'these tab pages require an extra binding
        If AddBinding(ChangeDriversDataTabPageControl1, "DataSource", "ChangeDrivers") AndAlso Not DataSource Is Nothing Then
            ' An empty member path binds "Opportunity" to the data source object itself, and Never
            ' stops edits in the page from being written back to it; this is added only when
            ' AddBinding returned True.
            ChangeDriversDataTabPageControl1.DataBindings.Add("Opportunity", DataSource, "").DataSourceUpdateMode = DataSourceUpdateMode.Never
        End If
        If AddBinding(DecisionCriteriasDataTabPageControl1, "DataSource", "DecisionCriteries") AndAlso Not DataSource Is Nothing Then
            DecisionCriteriasDataTabPageControl1.DataBindings.Add("Opportunity", DataSource, "").DataSourceUpdateMode = DataSourceUpdateMode.Never
        End If

        AddBinding(CompetitorEvalutionsDataTabPageControl1, "DataSource", "CompetitorEvaluations")

        'these tab pages require an extra binding
        If AddBinding(DecProcessesDataTabPageControl1, "DataSource", "DecProcess") AndAlso Not DataSource Is Nothing Then
            DecProcessesDataTabPageControl1.DataBindings.Add("Opportunity", DataSource, "").DataSourceUpdateMode = DataSourceUpdateMode.Never
        End If
        If AddBinding(AppProcessesDataTabPageControl1, "DataSource", "AppProcess") AndAlso Not DataSource Is Nothing Then
            AppProcessesDataTabPageControl1.DataBindings.Add("Opportunity", DataSource, "").DataSourceUpdateMode = DataSourceUpdateMode.Never
        End If
        If AddBinding(CloseStepsDataTabPageControl1, "DataSource", "CloseSteps") AndAlso Not DataSource Is Nothing Then
            CloseStepsDataTabPageControl1.DataBindings.Add("Opportunity", DataSource, "").DataSourceUpdateMode = DataSourceUpdateMode.Never
        End If

        ' The empty member binds the whole data source rather than one of its members, so the
        ' has-data check below names "UniqueAdvantages" separately.
        AddBinding(UniqueAdvDataTabPageControl1, "DataSource", "")

        'unique advantages tab requires an extra param
        AddHasDataAccessor(uniqueAdvTabPage, "UniqueAdvantages")

        ' Relationships appear only when the business layer supports them and at least one
        ' relationship type has an opportunity as its source.
        ShowTabPage(relationshipsTabPage, BusinessLayer.Relationships.Supported AndAlso GlobalCache.Instance.GetRelationshipTypes().Any(Function(x) x.SourceObjectTypeID = ObjectTypeID.OpportunityID))
        ShowTabPage(historyTabPage, BusinessLayer.Tasks.ChildObjects_Supported)

        AddCustomTabAccessor("TabDatas")

        ' These three pages get their controls lazily in OnContentTabChanged, under the same
        ' member names used there.
        AddHasDataAccessor(relationshipsTabPage, "Relationships")
        AddHasDataAccessor(productsTabPage, "Items")
        AddHasDataAccessor(historyTabPage, "TaskContainer")

        ' Custom tabs are marked by the "CustomTab" tag; CallByName sets DataSource through late
        ' binding, whatever the control's type, clearing it before the new binding to "TabDatas".
        For Each page As UITabPage In contentTabs.TabPages
            If CStr(page.Tag) = "CustomTab" AndAlso page.Controls.Count > 0 Then
                CallByName(page.Controls(0), "DataSource", CallType.Set, Nothing)
                AddBinding(page.Controls(0), "DataSource", "TabDatas")
            End If
        Next

        ' Passing Nothing makes OnContentTabChanged use the currently selected page, so it is
        ' bound now without waiting for a selection change.
        OnContentTabChanged(Nothing)
    End Sub

    Private Sub contentTabs_SelectedTabChanged(ByVal sender As System.Object, ByVal e As TabEventArgs) Handles contentTabs.SelectedTabChanged
        ' Any exception from loading or binding the page is swallowed, so the tab switch itself
        ' still completes.
        If Me.DesignMode Then Return
        Try
            OnContentTabChanged(e.Page)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Binds a lazily built control when the page is empty or its control has no DataSource;
    ''' otherwise rereads the values of the page's single existing control.
    ''' </summary>
    Private Sub OnContentTabChanged(ByVal page As UITabPage)
        If page Is Nothing Then page = contentTabs.SelectedTab
        If page Is Nothing Then Return

        Dim hasData As Boolean
        Dim pageControl As System.Windows.Forms.Control = Nothing

        hasData = False

        ' OrElse skips the cast when the page has no controls, so Controls(0) is never read on an
        ' empty page.
        If (page.Controls.Count = 0) OrElse (CType(page.Controls(0), DataTabPageControl).DataSource Is Nothing) Then
            Dim bindingSrc As String
            Select Case page.Key
                Case Me.relationshipsTabPage.Key
                    If (Me.relationshipsDataPageControl1 Is Nothing) Then
                        Me.relationshipsDataPageControl1 = New RelationshipDataPageControl()
                    End If
                    pageControl = Me.relationshipsDataPageControl1
                    bindingSrc = "Relationships"
                Case Me.historyTabPage.Key
                    If (Me.historyDataPageControl Is Nothing) Then
                        Me.historyDataPageControl = New ContactHistoryActivitiesDataTabPageControl()
                    End If
                    pageControl = Me.historyDataPageControl
                    bindingSrc = "TaskContainer"
                Case Me.productsTabPage.Key
                    If (Me.productsDataPageControl Is Nothing) Then
                        Me.productsDataPageControl = New DocumentItemsDataTabPageControl()
                        ' Commission is hidden and the chapter set only at creation; later visits
                        ' reuse the configured control.
                        Me.productsDataPageControl.HideCommission = True
                        Me.productsDataPageControl.ChapterID = 0
                    End If
                    pageControl = Me.productsDataPageControl
                    bindingSrc = "Items"
                ' Other pages have no lazily built control, so this branch binds nothing.
                Case Else
                    bindingSrc = ""
                    pageControl = Nothing
            End Select

            If (Not pageControl Is Nothing) Then
                ' The Contains check keeps the control from being added twice when it was already
                ' placed but its DataSource was still Nothing.
                If (Not page.Controls.Contains(pageControl)) Then
                    pageControl.Dock = DockStyle.Fill
                    page.Controls.Add(pageControl)
                End If

                If (Not String.IsNullOrEmpty(bindingSrc)) Then
                    AddBinding(pageControl, "DataSource", bindingSrc)
                    hasData = True
                End If
            End If

        End If

        ' Example: returning to the Notes page, its control already has a DataSource, so the block
        ' above is skipped, pageControl stays Nothing, and the single control on the page has its
        ' bound values reread.
        If (Not hasData) Then
            If (pageControl Is Nothing) AndAlso (page.Controls.Count = 1) Then
                pageControl = page.Controls(0)
            End If

            If (Not pageControl Is Nothing) Then
                ReadBoundValues(pageControl)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Exposes the opportunity-specific list through the interface type the base class expects.
    ''' </summary>
    Friend Overrides Function GetTabList() As ICustomTabList
        Return GetTabListInner()
    End Function

    Private Function GetTabListInner() As OpportunityTabList
        Return OpportunityTabList.GetTabList()
    End Function

    ''' <summary>
    ''' Runs after a saved tab layout loads; errors are swallowed so a bad layout does not stop the
    ''' control from loading.
    ''' </summary>
    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As EventArgs) Handles contentTabs.LayoutLoad
        If Me.DesignMode Then Return

        Try
            Dim tabList As OpportunityTabList = GetTabListInner()
            Dim tabs As New List(Of UITabPage)()
            Dim tabIdCache As New HashSet(Of Guid)()
            For Each page As UITabPage In contentTabs.TabPages
                Select Case page.Key
                    ' Fixed pages always get these titles, overwriting whatever text the loaded
                    ' layout held.
                    Case Me.decisionTeamTabPage.Key : page.Text = "Decision Team"
                    Case Me.chnageDriversTabPage.Key : page.Text = "Critical Issues"
                    Case Me.criteriaTabPage.Key : page.Text = "Criteria"
                    Case Me.competitionTabPage.Key : page.Text = "Competition"
                    Case Me.uniqueAdvTabPage.Key : page.Text = "Unique Adv"
                    Case Me.decProcessTabPage.Key : page.Text = "Dec Process"
                    Case Me.appProcessTabPage.Key : page.Text = "App Process"
                    Case Me.closeStepsTabPage.Key : page.Text = "Close Steps"
                    Case Me.optionalFieldsTabPage.Key : page.Text = "More Details"
                    Case Me.notesTabPage.Key : page.Text = "Notes"
                    Case Me.attachmentsTabPage.Key : page.Text = "Attachments"
                    Case Else
                        ' Keys shorter than 32 characters, or that fail to parse, leave
                        ' Guid.Empty, and such pages are neither retitled nor removed.
                        Dim objectID As Guid = Guid.Empty
                        Try
                            If page.Key.Length >= 32 Then
                                objectID = New Guid(page.Key)
                            End If
                        Catch
                        End Try
                        If (objectID <> Guid.Empty) Then
                            ' HashSet.Add returns False for a GUID already seen, so only the first
                            ' page with a listed ID is kept and retitled, and any repeat goes to
                            ' the removal list.
                            If (tabList.Contains(objectID) AndAlso tabIdCache.Add(objectID)) Then
                                For Each pageInfo As OpportunityTabInfo In tabList
                                    Dim key As Guid = pageInfo.TabId
                                    ' Guid.ToString() gives the lowercase hyphenated form, so a
                                    ' key stored in another format parses here but is never
                                    ' matched and keeps its title.
                                    If (key.ToString() = page.Key) Then
                                        page.Text = pageInfo.Name
                                    End If
                                Next
                            Else
                                tabs.Add(page)
                            End If
                        End If
                End Select
            Next

            ' Pages are removed in a separate pass, because removing them inside the loop above
            ' would change the collection being enumerated.
            For Each page As UITabPage In tabs
                page.TabVisible = False
                contentTabs.TabPages.Remove(page)
            Next

            ' Runs after the removals, once the set of pages is final.
            InitSelectedTab()

        Catch
        End Try
    End Sub

End Class
