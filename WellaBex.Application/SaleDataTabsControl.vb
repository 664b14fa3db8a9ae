' Manages the tab strip of a sale's detail view. After the base binding, the items, attachments
' and costs pages are bound to matching members of the data source. When the tab layout loads,
' only the items tab and the custom tabs listed for this control are kept. Custom tabs are renamed
' from their tab info, and every other tab is hidden and removed.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports WellaBex.BusinessLayer
Imports Janus.Windows.UI.Tab

Partial Public Class SaleDataTabsControl
    Inherits DataTabsControl

    Sub New()
        ' Design mode is judged by UIUtils.IsDevStudio, not by the component's own design-time
        ' flag. Under the designer the designer-generated setup is skipped.
        If Not DesignMode Then
            InitializeComponent()
        End If
    End Sub

    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            End If
            Return False
        End Get
    End Property


    Protected Overrides Function EnumeratePageControls(ByVal type As DataTabsControl.PageControlType) As IEnumerable(Of DataTabPageControl)
        ' GetPageList yields the three pages for BoundAlways and none for any other type.
        Return GetPageList(type)
    End Function

    Protected Overrides Sub BindDataTabs()
        MyBase.BindDataTabs()

        ' The costs page is configured on every bind, even when there is no data source. Its
        ' commission and cost columns are hidden.
        DocumentItemsDataTabPageControl1.ChapterID = 1
        DocumentItemsDataTabPageControl1.HideCommission = True
        DocumentItemsDataTabPageControl1.HideCost = True
        If DataSource IsNot Nothing Then


            AddBinding(ItemsDataTabPageControl1, "DataSource", "Items")
            AddBinding(AttachmentsDataTabPageControl1, "DataSource", "Attachments")
            AddBinding(DocumentItemsDataTabPageControl1, "DataSource", "Costs")
        End If
        ' Runs whether or not bindings were added, so the visible tab redraws against the current
        ' source.
        RefreshCurrentTab()
    End Sub

    Public Overrides Sub UpdateActivities()

    End Sub


    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad
        Dim customTabInfo As ICustomTabList = GetTabList()
        Dim disbledTabs = New List(Of UITabPage)()
        Dim visitedGuids As HashSet(Of Guid) = New HashSet(Of Guid)
        For Each tabp As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages
            ' The items tab is always kept and relabelled. Any other key must be GUID text once a
            ' custom tab list exists, because the Guid constructor throws otherwise.
            Select Case tabp.Key
                Case itemsTabPage.Key
                    tabp.Text = "Products && Services"
                Case Else
                    If (customTabInfo IsNot Nothing AndAlso customTabInfo.Contains(New Guid(tabp.Key))) Then
                        ' A key seen a second time fails Add and falls through to removal.
                        ' Example: keys [items, G1, G1, X] keep items and the first G1, and drop
                        ' the second G1 and X.
                        If (visitedGuids.Add(New Guid(tabp.Key))) Then
                            For Each info As ICustomTabInfo In customTabInfo.GetInfo()
                                ' The name is copied only when the key equals the Id's default
                                ' string form exactly. Otherwise the tab keeps its text.
                                If info.Id.ToString = tabp.Key Then
                                    tabp.Text = info.Name
                                End If
                            Next
                            Exit Select
                        End If
                    End If
                    disbledTabs.Add(tabp)
            End Select

        Next

        ' Removal happens after the loop so the TabPages collection is not changed while it is
        ' being enumerated.
        For Each disabledTab As UITabPage In disbledTabs
            disabledTab.TabVisible = False
            Me.contentTabs.TabPages.Remove(disabledTab)
        Next

        ' The first remaining page is selected, which is the items tab whenever it sits first in
        ' the layout.
        Me.contentTabs.SelectedTab = Me.contentTabs.TabPages(0)

    End Sub
End Class
