' Binds the lead's data tabs and keeps the shown page in step with the data. Both BindDataTabs and
' each tab switch go through OnContentTabChanged, which creates the history control the first time
' its page needs data. On layout load, GUID-keyed pages take their names from the custom tab list,
' and pages with unknown or repeated GUIDs are dropped.
Imports WellaBex.BusinessLayer

Partial Public Class LeadDataTabsControl : Inherits DataTabsControl

    Private productsDataPageControl As DocumentItemsDataTabPageControl
    Private historyDataPageControl As ContactHistoryActivitiesDataTabPageControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub BindDataTabs()
        MyBase.BindDataTabs()

        If DataSource IsNot Nothing Then

            AddBinding(LeadAttachmentsDataTabPageControl1, "DataSource", "Attachments")
            AddBinding(LeadActivitiesDataTabPageControl1, "DataSource", String.Empty)

            ShowTabPage(historyTabPage, Tasks.ChildObjects_Supported)
            AddHasDataAccessor(LeadActivitiesDataTabPageControl1, "Activities")

            ' A rebind does not change the selection, so the current page is bound here; passing
            ' Nothing makes OnContentTabChanged use contentTabs.SelectedTab.
            OnContentTabChanged(Nothing)
        End If
    End Sub

    Private Sub contentTabs_SelectedTabChanged(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles contentTabs.SelectedTabChanged
        OnContentTabChanged(e.Page)
    End Sub

    Private Sub OnContentTabChanged(ByVal page As Janus.Windows.UI.Tab.UITabPage)
        If page Is Nothing Then page = contentTabs.SelectedTab
        If page Is Nothing Then Exit Sub

        Dim preBound As Boolean
        Dim ctrl As Control = Nothing
        preBound = False

        ' Only an empty page, or one whose first child (cast to DataTabPageControl) has no
        ' DataSource yet, needs a control or a binding.
        If page.Controls.Count = 0 OrElse
            CType(page.Controls(0), DataTabPageControl).DataSource Is Nothing Then

            Dim dataMember As String

            Select Case page.Key
                Case historyTabPage.Key
                    If historyDataPageControl Is Nothing Then historyDataPageControl = New ContactHistoryActivitiesDataTabPageControl
                    ctrl = historyDataPageControl
                    dataMember = "TaskContainer"

                Case Else
                    dataMember = String.Empty
                    ctrl = Nothing
            End Select

            If ctrl IsNot Nothing Then
                If Not page.Controls.Contains(ctrl) Then
                    ctrl.Dock = DockStyle.Fill
                    page.Controls.Add(ctrl)
                End If

                If Not String.IsNullOrEmpty(dataMember) Then
                    AddBinding(ctrl, "DataSource", dataMember)
                    preBound = True
                End If
            End If
        End If

        ' Otherwise the page's single child is refreshed with ReadBoundValues, for example on a
        ' later visit to the history page whose control is already bound; pages with several
        ' children are left alone.
        If Not preBound Then
            If ctrl Is Nothing AndAlso page.Controls.Count = 1 Then _
                ctrl = page.Controls(0)

            If ctrl IsNot Nothing Then _
                ReadBoundValues(ctrl)
        End If
    End Sub

    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad
        Dim tabs As ICustomTabList = GetTabList()
        Dim pagesToRemove As New List(Of Janus.Windows.UI.Tab.UITabPage)
        Dim processedIds As New HashSet(Of Guid)

        For Each p As Janus.Windows.UI.Tab.UITabPage In contentTabs.TabPages
            If p.Key = attachmentsTabPage.Key Then
                p.Text = "Attachments"
            Else
                Dim id As Guid = Guid.Empty

                Try
                    ' Short keys, or keys the Guid constructor rejects, leave id empty, so those
                    ' pages are neither renamed nor removed.
                    If p.Key.Length >= 32 Then id = New Guid(p.Key)
                Catch
                End Try

                If id <> Guid.Empty Then
                    ' HashSet.Add returns False for a GUID already seen, so a second page with the
                    ' same key is removed.
                    If tabs.Contains(id) AndAlso
                        processedIds.Add(id) Then

                        For Each tab_info As ICustomTabInfo In tabs.GetInfo()
                            ' Guid.ToString gives the lowercase hyphenated form, so only keys
                            ' written that way get the name.
                            If tab_info.Id.ToString = p.Key Then p.Text = tab_info.Name
                        Next

                        Continue For
                    End If

                    pagesToRemove.Add(p)
                End If
            End If
        Next

        ' Removal waits until after the loop because TabPages cannot change while it is being
        ' enumerated.
        For Each p In pagesToRemove
            p.TabVisible = False
            contentTabs.TabPages.Remove(p)
        Next

        InitSelectedTab()
    End Sub

End Class
