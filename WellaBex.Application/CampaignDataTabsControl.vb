' Shows a set of detail tabs and fills each page only when it is shown. BindDataTabs binds the
' attachments page, sets the history tab's visibility and loads the selected page. Every later tab
' switch goes through OnContentTabChanged, which builds the history control once and refreshes the
' control of the page being shown. When the tab layout loads, pages keyed by a GUID are renamed
' from the custom tab list or dropped, and the selected tab is chosen again.
Imports Janus.Windows.UI.Tab
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData


Partial Public Class CampaignDataTabsControl
    Inherits DataTabsControl

    Private productsDataPageControl As DocumentItemsDataTabPageControl
    ''' <summary>
    ''' Kept between tab switches so the history control is created only once and then reused.
    ''' </summary>
    Private historyDataPageControl As ContactHistoryActivitiesDataTabPageControl


    Public Sub New()

        InitializeComponent()

    End Sub


    Protected Overrides Sub BindDataTabs()

        MyBase.BindDataTabs()

        Me.AddBinding(CampaignAttachmentsDataTabPageControl1, "DataSource", "Attachments")

        ' Whether the history tab is visible depends on Tasks.ChildObjects_Supported.
        ShowTabPage(Me.historyTabPage, Tasks.ChildObjects_Supported)

        ' Passing Nothing makes OnContentTabChanged use the selected tab, so the visible page is
        ' filled right after binding.
        OnContentTabChanged(Nothing)

    End Sub

    Private Sub contentTabs_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles contentTabs.SelectedTabChanged
        OnContentTabChanged(e.Page)
    End Sub

    Private Sub OnContentTabChanged(ByVal page As Janus.Windows.UI.Tab.UITabPage)
        ' Toma el TabPage actual y si no tiene su control para mostrar
        ' los datos asociados lo crea y carga los datos

        If page Is Nothing Then page = contentTabs.SelectedTab
        If page Is Nothing Then Return

        Dim dataBind As Boolean = False
        Dim pageControl As System.Windows.Forms.Control = Nothing

        dataBind = False

        ' A page is prepared only if it has no control yet, or its first control has no data
        ' source. That first control must be a DataTabPageControl, or the cast throws.
        If page.Controls.Count = 0 OrElse CType(page.Controls(0), DataTabPageControl).DataSource Is Nothing Then
            Dim boundPath As String = String.Empty

            Select Case page.Key
                Case Me.historyTabPage.Key
                    If historyDataPageControl Is Nothing Then
                        historyDataPageControl = New ContactHistoryActivitiesDataTabPageControl
                    End If
                    ' boundPath stays empty for history, so this control is not bound below and is
                    ' filled by ReadBoundValues instead.
                    pageControl = historyDataPageControl


                Case Else
                    boundPath = String.Empty
                    pageControl = Nothing
            End Select

            If pageControl IsNot Nothing Then
                ' Keeps a reused control from being added to the page twice.
                If Not page.Controls.Contains(pageControl) Then
                    pageControl.Dock = DockStyle.Fill
                    page.Controls.Add(pageControl)
                End If

                If Not String.IsNullOrEmpty(boundPath) Then
                    Me.AddBinding(pageControl, "DataSource", boundPath)
                    dataBind = True
                End If
            End If
        End If

        If Not dataBind Then
            ' For a page that is already bound, such as attachments with its one control,
            ' pageControl is still Nothing here, so that control is taken from the page and
            ' refreshed.
            If pageControl Is Nothing AndAlso page.Controls.Count = 1 Then
                pageControl = page.Controls(0)
            End If

            If pageControl IsNot Nothing Then
                Me.ReadBoundValues(pageControl)
            End If
        End If
    End Sub


    Private Sub contentTabs_LayoutLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad

        Dim actualTabList As ICustomTabList = GetTabList()

        Dim pagesToRemove As New List(Of Janus.Windows.UI.Tab.UITabPage)

        'Nombres de las pestañas etc...
        Dim handledIds As New HashSet(Of Guid)

        For Each page As Janus.Windows.UI.Tab.UITabPage In contentTabs.TabPages
            Select Case page.Key
                Case attachmentsTabPage.Key
                    page.Text = "Attachments"

                Case Else
                    Dim idTemp As Guid = Guid.Empty
                    Try
                        ' A key shorter than 32 characters, or one that fails to parse, leaves
                        ' idTemp empty, and that page is kept untouched. A GUID missing from the
                        ' tab list, or one already seen (HashSet.Add returns False), queues the
                        ' page for removal.
                        If page.Key.Length >= 32 Then
                            idTemp = New Guid(page.Key)
                        End If
                    Catch
                    End Try
                    If idTemp <> Guid.Empty Then
                        If actualTabList.Contains(idTemp) AndAlso handledIds.Add(idTemp) Then
                            For Each ctabInfo As ICustomTabInfo In actualTabList.GetInfo()
                                If ctabInfo.Id.ToString() = page.Key Then page.Text = ctabInfo.Name
                            Next
                        Else
                            pagesToRemove.Add(page)
                        End If
                    End If
            End Select
        Next

        ' Pages are removed here rather than inside the first loop, because changing TabPages
        ' while enumerating it would break the enumeration.
        For Each page As Janus.Windows.UI.Tab.UITabPage In pagesToRemove
            page.TabVisible = False
            Me.contentTabs.TabPages.Remove(page)
        Next

        InitSelectedTab()

    End Sub

End Class
