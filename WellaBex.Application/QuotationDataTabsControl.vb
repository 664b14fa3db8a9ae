' Builds the tabbed quotation view at run time. Outside the designer, the constructor creates an
' items page for chapter 0 and a text-attachments page and docks each into its tab. BindDataTabs
' later binds those pages to the Items and Attachments members of the bound object. When the tab
' layout loads, each page whose key parses as a GUID is checked against the custom tab list: a
' listed page takes its display name from the list, and an unlisted one is hidden and removed.
Partial Public Class QuotationDataTabsControl

    Public Sub New()
        If Not DesignMode Then
            Me.InitializeComponent()
            Dim productsDataTabPageControl As New DocumentItemsDataTabPageControl()
            productsDataTabPageControl.ChapterID = 0
            productsDataTabPageControl.Dock = DockStyle.Fill
            Me.productsDataTabPageControl1 = productsDataTabPageControl
            Me.productsTabPage.Controls.Add(productsDataTabPageControl)

            Me.attachmentsDataTabPageControl1 = New AttachmentsDataTabPageControl()
            Me.attachmentsDataTabPageControl1.Dock = DockStyle.Fill
            Me.attachmentsDataTabPageControl1.ItemType = BusinessLayer.AttachmentType.Text
            Me.attachmentsTabPage.Controls.Add(Me.attachmentsDataTabPageControl1)
        End If
    End Sub

    Private productsDataTabPageControl1 As DocumentItemsDataTabPageControl

    Private attachmentsDataTabPageControl1 As AttachmentsDataTabPageControl

#Region "DesignTime/RunTime Property"

    ''' <summary>
    ''' Decides whether the constructor builds the child pages, using UIUtils.IsDevStudio instead of
    ''' the control's built-in design-mode flag.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean
        Get
            Return UIUtils.IsDevStudio()
        End Get
    End Property

#End Region

    Protected Overrides Sub BindDataTabs()
        ' The base binding runs first. The two AddBinding calls and the tab refresh then run
        ' against the fields the constructor set.
        MyBase.BindDataTabs()
        AddBinding(Me.productsDataTabPageControl1, "DataSource", "Items")
        AddBinding(Me.attachmentsDataTabPageControl1, "DataSource", "Attachments")
        RefreshCurrentTab()
    End Sub

    ''' <summary>
    ''' The empty override stops the base activity update from running for this control.
    ''' </summary>
    Public Overloads Overrides Sub UpdateActivities()
    End Sub

    Private Sub contentTabs_LayoutLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.LayoutLoad
        Dim tabList As BusinessLayer.ICustomTabList = Me.GetTabList()
        Dim visibleTabs As New List(Of Janus.Windows.UI.Tab.UITabPage)()
        Dim validTabIDs As New HashSet(Of Guid)()
        For Each tabPage As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages
            Dim tabKey As String = tabPage.Key
            Dim customTabID As Guid = System.Guid.Empty

            Try
                ' Shorter keys never reach the Guid constructor, and keys that fail to parse are
                ' swallowed, so both kinds stay as ordinary visible tabs.
                If tabPage.Key.Length >= 32 Then
                    customTabID = New Guid(tabPage.Key)
                End If
            Catch
            End Try

            If customTabID <> Guid.Empty Then
                If tabList IsNot Nothing AndAlso tabList.Contains(customTabID) Then
                    ' A repeated GUID makes Add return False, so later pages with the same key
                    ' keep their text and are not removed.
                    If validTabIDs.Add(customTabID) Then
                        For Each tabInfo As BusinessLayer.ICustomTabInfo In tabList.GetInfo()
                            Dim infoID As Guid = tabInfo.Id

                            ' Guid.ToString() gives the lowercase hyphenated form, so a key in
                            ' another format still parses but never matches, and the page keeps
                            ' its text.
                            If infoID.ToString() = tabPage.Key Then
                                tabPage.Text = tabInfo.Name
                            End If
                        Next
                    End If
                Else
                    visibleTabs.Add(tabPage)
                End If
            End If
        Next

        ' Pages are only collected during the first loop, and removal happens here, so TabPages is
        ' not changed while it is being enumerated.
        For Each tabPage As Janus.Windows.UI.Tab.UITabPage In visibleTabs
            tabPage.TabVisible = False
            Me.contentTabs.TabPages.Remove(tabPage)
        Next

        Me.InitSelectedTab()
    End Sub

End Class
