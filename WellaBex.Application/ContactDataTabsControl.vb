''' <summary>
''' This is a container for Contact data tab. It loads the data in the selected tab when binding. Also it 
''' supports custom tabs and moves the custom data of the custom tabs.
''' </summary>
''' <remarks>
''' We usually don't support subclassing for tab container. But for custom tabs, this tab container
''' can be specialized per data-type.
''' </remarks>
Partial Public Class ContactDataTabsControl
    Inherits DataTabsControl

    Private accountsRelControl As RelationshipDataPageControl
    Private relationshipsDataPageControl1 As RelationshipDataPageControl
    Private salesDataPageControl1 As SalesDataTabPageControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub BindDataTabs()

        ' DO NOT DELETE: bind dynamic pages.
        MyBase.BindDataTabs()

        ' With no DataSource nothing is bound and tab visibility stays as it was.
        If Me.DataSource IsNot Nothing Then

            ' Bind all tab controls.
            Me.AddBinding(ActivitiesDataTabPageControl1, "DataSource", "")
            Me.AddBinding(Me.AttachmentsDataTabPageControl1, "DataSource", "AttachmentsAsync")
            Me.AddBinding(Me.OptionDataTabPageControl1, "DataSource", "OptionDatas")
            Me.AddBinding(Me.NotesDataTabPageControl1, "DataSource", "Notes")
            Me.AddBinding(Me.OpportunitiesDataTabPageControl1, "DataSource", "Opportunities")
            Me.AddBinding(Me.QuotationsDataTabPageControl1, "DataSource", "Quotations")

            Dim showRelTab As Boolean = BusinessLayer.Relationships.Supported AndAlso BusinessLayer.GlobalCache.Instance.GetRelationshipTypes.Any(Function(x) x.SourceObjectTypeID = CommonData.ObjectTypeID.ContactID)
            MyBase.ShowTabPage(Me.relationshipsTabPage, showRelTab)
            ' The accounts tab can only appear when the relationships tab does.
            MyBase.ShowTabPage(Me.accountsTabPage, showRelTab AndAlso BusinessLayer.GlobalCache.Instance.GetRelationshipTypes.Any(Function(x) x.SourceObjectTypeID = CommonData.ObjectTypeID.AccountID))

            ' It will be covered when we do user access.
            MyBase.ShowTabPage(Me.salesTabPage, BusinessLayer.Sales.Supported AndAlso BusinessLayer.Settings.UserHasAccessTo(CommonData.ObjectTypeID.SaleID))
            MyBase.ShowTabPage(Me.opportunitiesTabPage, BusinessLayer.Settings.UserHasAccessTo(CommonData.ObjectTypeID.OpportunityID))
            MyBase.ShowTabPage(Me.quotationsTabPage, BusinessLayer.Settings.UserHasAccessTo(CommonData.ObjectTypeID.QuotationID))

            ' Add custom tab binding.
            MyBase.AddCustomTabAccessor("TabDatas")
            MyBase.AddHasDataAccessor(Me.relationshipsTabPage, "Relationships")
            MyBase.AddHasDataAccessor(Me.salesTabPage, "Sales")

            ' Binds the currently selected tab right away, since no SelectedTabChanged event fires
            ' for the tab that is already open. Passing Nothing makes OnContentTabChanged fall
            ' back to contentTabs.SelectedTab.
            Me.OnContentTabChanged(Nothing)

            MyBase.AddHasDataAccessor(Me.accountsTabPage, "RelationshipsToAccount")
            MyBase.AddHasDataAccessor(Me.activitiesTabPage, "AllActivities")

        End If
    End Sub

    Public Overrides Sub UpdateActivities()

        Me.ActivitiesDataTabPageControl1.UpdateView()
    End Sub

    ''' <summary>
    ''' Loads the list of tabs for the contact data.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Overrides Function GetTabList() As BusinessLayer.ICustomTabList

        Return GetTabListInner()
    End Function

    Private Function GetTabListInner() As BusinessLayer.ContactTabList

        Return BusinessLayer.ContactTabList.GetTabList()
    End Function

    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad

        Dim info As WellaBex.BusinessLayer.ContactTabList = GetTabListInner()
        Dim invisibleTabs = New List(Of Janus.Windows.UI.Tab.UITabPage)()
        Dim customTabs As New HashSet(Of Guid)
        For Each page As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages

            ' Check for default pages. Dynamic pages always exists. But some default page may not exists.
            Select Case page.Key

                Case Me.activitiesTabPage.Key : page.Text = "Activities"
                Case Me.attachmentsTabPage.Key : page.Text = "Attachments"
                Case Me.optionalFieldsTabPage.Key : page.Text = "More Details"
                Case Me.notesTabPage.Key : page.Text = "Notes"
                Case Me.opportunitiesTabPage.Key : page.Text = "Opportunities"
                Case Me.quotationsTabPage.Key : page.Text = "Quotations"
                Case Else

                    ' If a tab is coming from layout, it will have the key as the Guid of the tabId.
                    Dim id As Guid = Guid.Empty
                    Try
                        ' Shorter keys, including every designer page key, are never parsed. A key
                        ' that fails to parse is swallowed and leaves id as Guid.Empty, so that
                        ' page is neither renamed nor hidden.
                        If page.Key.Length >= 32 Then
                            id = New Guid(page.Key)
                        End If
                    Catch
                    End Try

                    If id <> Guid.Empty Then

                        ' This is a custom tab.
                        If info.Contains(id) AndAlso customTabs.Add(id) Then

                            ' We have loaded the custom tabs for this data tab and this tab is among the loaded tab list.
                            ' Now update the name of the tab.
                            For Each item As BusinessLayer.ContactTabInfo In info
                                Dim k As Guid = item.TabId
                                ' The name is copied only when the key matches Guid.ToString
                                ' exactly, which is lowercase with hyphens. A key in any other
                                ' Guid format still passes Contains but keeps its old text.
                                If k.ToString = page.Key Then
                                    page.Text = item.Name
                                End If
                            Next
                            Continue For
                        End If

                        ' Tab exists in layout, but the tab was removed. Should be hidden.
                        invisibleTabs.Add(page)
                    End If
            End Select
        Next

        ' Now hide the invisible tabs.
        For Each tab As Janus.Windows.UI.Tab.UITabPage In invisibleTabs
            tab.TabVisible = False
            ' Pages are removed after the loop because changing TabPages while enumerating it
            ' would throw.
            Me.contentTabs.TabPages.Remove(tab)
        Next

        ' Runs after the removals, so only the remaining tabs can be selected.
        InitSelectedTab()
    End Sub

    ' Event receiver.
    Private Sub contentTabs_SelectedTabChanged(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles contentTabs.SelectedTabChanged

        OnContentTabChanged(e.Page)
    End Sub

    Private Sub OnContentTabChanged(ByVal page As Janus.Windows.UI.Tab.UITabPage)

        If page Is Nothing Then

            page = Me.contentTabs.SelectedTab
        End If

        If page Is Nothing Then Return
        ' Find the bound tab page. If the control is empty or not bound, bind the tab.
        Dim controlBound As Boolean = False
        Dim tabControl As Control = Nothing
        ' A page counts as unbound when it has no control yet or its first control has no
        ' DataSource. The first control of every page is cast to DataTabPageControl, so any other
        ' control type placed first will throw here.
        If page.Controls.Count = 0 OrElse CType(page.Controls(0), DataTabPageControl).DataSource Is Nothing Then

            Dim dataSource As String
            Select Case page.Key

                Case Me.relationshipsTabPage.Key
                    ' The controls are created once and reused on later binds. Settings applied at
                    ' creation, such as the accounts RelationshipMode, are not reapplied.
                    If Me.relationshipsDataPageControl1 Is Nothing Then
                        Me.relationshipsDataPageControl1 = New RelationshipDataPageControl()
                    End If
                    tabControl = Me.relationshipsDataPageControl1
                    dataSource = "Relationships"

                Case Me.accountsTabPage.Key
                    If Me.accountsRelControl Is Nothing Then
                        Me.accountsRelControl = New RelationshipDataPageControl()
                        Me.accountsRelControl.RelationshipMode = RelationshipMode.ContactsToAccountsOnly
                    End If
                    tabControl = Me.accountsRelControl
                    ' Both relationship controls bind to the same "Relationships" member. The
                    ' accounts control differs only by its RelationshipMode.
                    dataSource = "Relationships"

                Case Me.salesTabPage.Key
                    If Me.salesDataPageControl1 Is Nothing Then

                        Me.salesDataPageControl1 = New SalesDataTabPageControl()
                        Me.salesDataPageControl1.ShowColumns(SalesDataTabPageControl.Mode.Contact)
                    End If
                    tabControl = Me.salesDataPageControl1
                    dataSource = "Sales"

                Case Else

                    ' Tab is not valid. 
                    If page.Controls.Count = 0 Then
                        ' An unknown page with no control is hidden. One that already has a
                        ' control stays visible.
                        page.TabVisible = False
                    End If

                    dataSource = ""
                    tabControl = Nothing

            End Select

            If tabControl IsNot Nothing Then

                ' Prevents adding the same control twice when the page is rebound.
                If page.Controls.Contains(tabControl) = False Then
                    tabControl.Dock = DockStyle.Fill
                    page.Controls.Add(tabControl)
                End If

                If String.IsNullOrEmpty(dataSource) = False Then

                    ' We DO NOT want bound values to get read if the data control changes. This will be taken care at the userControl.

                    Me.AddBinding(tabControl, "DataSource", dataSource)

                    controlBound = True
                End If
            End If
        End If

        ' An already bound page is not rebound, only refreshed from its current values.
        If controlBound = False Then

            ' Read only if the data control was not unbound.
            If tabControl Is Nothing AndAlso page.Controls.Count = 1 Then
                tabControl = page.Controls(0)
            End If

            If tabControl IsNot Nothing Then
                ReadBoundValues(tabControl)
            End If
        End If
    End Sub

End Class
