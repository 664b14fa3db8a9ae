Imports WellaBex.BusinessLayer

''' <summary>
''' Returns email address(es) selected from either the Contacts or the Leads lists.
''' If the WellaBexApp MainForm VisualStyleManager is set to something other than
''' Office2010, then this dialog will be visually styled similar to the MainForm in the application.
''' </summary>
''' <remarks>
''' There are two versions of the contact and lead search embeddable controls.
''' An instance of each of the two controls is created here and, when searching, they
''' are cloaked to indicate the correct list without reloading the lists if they are
''' already cached.
''' 
''' Each of the two controls provide the necessary behavior upon application of a search.
''' </remarks>
Partial Public Class SelectEmailsDialog

    ''' <summary>
    ''' This control must either be managed by the main application form's VisualStyleManager,
    ''' or this control's VisualStyleManager must be set to recognize it explicitly, at least
    ''' so that it will be visible when using a theme other than Office2010.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        'This needs to always manage this if it is to display in the current theme.
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub

    Private contentContacts As IEmbeddableSearchGrid    'this instance outlives its cloaking depending upon the search type
    Private contentLeads As IEmbeddableSearchGrid       'Ibid

    ''' <summary>
    ''' Use this function to walk through the grid controls currently embedded in the content area.
    ''' </summary>
    Private Iterator Function AllContent() As IEnumerable(Of IEmbeddableSearchGrid)
        If contentContacts IsNot Nothing Then
            Yield contentContacts
        End If
        If contentLeads IsNot Nothing Then
            Yield contentLeads
        End If
    End Function

    Private Sub OnSelect(ByVal obj As Object)
        Dim contact = TryCast(obj, IContactInfo)
        If contact IsNot Nothing Then
            Dim email = contact.Email
            If Not String.IsNullOrWhiteSpace(email) Then
                Dim val As String = email
                ' A separator is added only when the box already holds text, so picking "a@x" then
                ' "b@y" gives "a@x, b@y" with no leading comma.
                If Not String.IsNullOrWhiteSpace(txtEmails.Text) Then
                    val = ", " & email
                End If
                txtEmails.Text &= val
            End If
        End If
    End Sub

    Private Sub OnSearchStarted()
        ' Disabled until the grid reports completion, so searches cannot overlap.
        btnSearch.Enabled = False
    End Sub

    Private Sub OnSearchFinished()
        btnSearch.Enabled = True
    End Sub

    Private Sub ShowContent(ByVal grid As IEmbeddableSearchGrid)
        Dim visibleControl = DirectCast(grid, Control)
        ' The select-mode callbacks are wired only when a grid is first embedded, so reshowing a
        ' cached grid never registers them twice.
        If Not pnlContent.Controls.Contains(visibleControl) Then
            'adjust the control's configuration to support this embedding
            visibleControl.Dock = DockStyle.Fill
            pnlContent.Controls.Add(visibleControl)
            grid.EnterSelectMode(AddressOf OnSelect, AddressOf OnSearchStarted, AddressOf OnSearchFinished)
        End If
        'Cloak other controls
        visibleControl.Visible = True
        ' Only one grid stays visible in the fill-docked panel; the others are hidden, not
        ' removed, so their loaded results are kept.
        For Each c In AllContent()
            If (c IsNot Nothing) AndAlso c IsNot visibleControl Then
                DirectCast(c, Control).Visible = False
            End If
        Next
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim contentGrid As IEmbeddableSearchGrid
        If optionContacts.Checked Then
            ' Each grid is created once and reused on later searches of the same type.
            If contentContacts Is Nothing Then
                contentContacts = New ContactsUnboundGridEXView
            End If
            contentGrid = contentContacts
        ElseIf optionLeads.Checked Then
            If contentLeads Is Nothing Then
                contentLeads = New LeadsGridEXView
            End If
            contentGrid = contentLeads
        Else
            ' With neither option checked, the click does nothing.
            contentGrid = Nothing
        End If

        'Only do this for these two types of content grids
        If contentGrid IsNot Nothing Then
            ShowContent(contentGrid)
            contentGrid.Search(txtSearch.Text, True)
        End If
    End Sub

    ''' <summary>
    ''' While either text box has focus, Enter runs the search instead of closing the dialog with
    ''' OK.
    ''' </summary>
    Private Sub txtSearch_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.Enter, txtEmails.Enter
        Me.AcceptButton = btnSearch
    End Sub

    Private Sub txtSearch_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.Leave, txtEmails.Leave
        Me.AcceptButton = btnOK
    End Sub

    Public Iterator Function GetSelectedEmails() As System.Collections.Generic.IEnumerable(Of String)
        ' Typed or picked text is split on commas; blank pieces are skipped and the rest trimmed,
        ' so an empty box yields no addresses.
        For Each email In txtEmails.Text.Split(","c)
            If Not String.IsNullOrWhiteSpace(email) Then
                Yield email.Trim()
            End If
        Next
    End Function
End Class
