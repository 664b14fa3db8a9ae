' Shows only the custom tabs that TabList knows, each titled with its name. On layout load, each
' page whose key parses as a GUID found in TabList is renamed, pages with unknown or repeated
' GUIDs are hidden and removed, and the first remaining page is selected.
Imports WellaBex.BusinessLayer

Partial Public Class NamedObjectDataTabsControl : Inherits DataTabsControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad
        Dim tabs As ICustomTabList = TabList
        Dim pagesToRemove As New List(Of Janus.Windows.UI.Tab.UITabPage)
        Dim processedIds As New HashSet(Of Guid)

        For Each p As Janus.Windows.UI.Tab.UITabPage In contentTabs.TabPages
            Dim id As Guid
            ' Pages whose keys are not GUIDs are skipped, so they stay as they are.
            If Not Guid.TryParse(p.Key, id) Then Continue For

            If tabs.Contains(id) AndAlso
                processedIds.Add(id) Then

                For Each tab_info As ICustomTabInfo In tabs.GetInfo()
                    If tab_info.Id = id Then p.Text = tab_info.Name
                Next

                Continue For
            End If

            pagesToRemove.Add(p)
        Next

        For Each p In pagesToRemove
            p.TabVisible = False
            contentTabs.TabPages.Remove(p)
        Next

        If contentTabs.TabPages.Count > 0 Then
            contentTabs.SelectedTab = contentTabs.TabPages(0)
        End If
    End Sub
End Class
