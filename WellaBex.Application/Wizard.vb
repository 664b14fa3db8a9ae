Imports System.ComponentModel

''' <summary>
''' Step-by-step dialog host: shows one page of Pages at a time above a Back / Next / Cancel bar.
''' Moving to another page (buttons or SelectedIndex) raises BeforeSwitchPages, where a handler may
''' cancel the move or send it to another page, then AfterSwitchPages. Next on the last page (or on a
''' Finish page) raises Finish and closes the form; Cancel raises Cancel and closes the form unless
''' a handler cancels.
''' </summary>
Public Class Wizard
    Inherits System.Windows.Forms.UserControl

    Public Class BeforeSwitchPagesEventArgs
        Inherits CancelEventArgs

        Private ReadOnly _oldIndex As Integer
        Private _newIndex As Integer

        Public Sub New(ByVal oldIndex As Integer, ByVal newIndex As Integer)
            _oldIndex = oldIndex
            _newIndex = newIndex
        End Sub

        Public ReadOnly Property OldIndex() As Integer
            Get
                Return _oldIndex
            End Get
        End Property

        ''' <summary>The page the wizard moves to; a handler may point it at another page.</summary>
        Public Property NewIndex() As Integer
            Get
                Return _newIndex
            End Get
            Set(ByVal value As Integer)
                _newIndex = value
            End Set
        End Property
    End Class

    Public Class AfterSwitchPagesEventArgs
        Inherits EventArgs

        Private ReadOnly _oldIndex As Integer
        Private ReadOnly _newIndex As Integer

        Public Sub New(ByVal oldIndex As Integer, ByVal newIndex As Integer)
            _oldIndex = oldIndex
            _newIndex = newIndex
        End Sub

        Public ReadOnly Property OldIndex() As Integer
            Get
                Return _oldIndex
            End Get
        End Property

        Public ReadOnly Property NewIndex() As Integer
            Get
                Return _newIndex
            End Get
        End Property
    End Class

    Public Event BeforeSwitchPages(ByVal sender As Object, ByVal e As BeforeSwitchPagesEventArgs)
    Public Event AfterSwitchPages(ByVal sender As Object, ByVal e As AfterSwitchPagesEventArgs)
    Public Event Cancel(ByVal sender As Object, ByVal e As CancelEventArgs)
    Public Event Finish(ByVal sender As Object, ByVal e As EventArgs)

    Private ReadOnly _pages As WizardPagesCollection
    Private _selectedIndex As Integer = -1
    Private _switched As Boolean
    Private _finishButtonText As String = "&Finish"
    Private _nextButtonText As String = "&Next >"
    Private _headerImage As Image
    Private _welcomeImage As Image
    Private _buttonsVisualStyle As Janus.Windows.UI.VisualStyle = Janus.Windows.UI.VisualStyle.Standard

    Private ReadOnly _buttonBar As System.Windows.Forms.Panel
    Private ReadOnly _separator As System.Windows.Forms.Label
    Private ReadOnly _btnBack As System.Windows.Forms.Button
    Private ReadOnly _btnNext As System.Windows.Forms.Button
    Private ReadOnly _btnCancel As System.Windows.Forms.Button

    Public Sub New()
        _pages = New WizardPagesCollection(Me)

        _btnBack = New System.Windows.Forms.Button()
        _btnBack.Text = "< &Back"
        _btnBack.Size = New Size(75, 23)
        _btnBack.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        _btnNext = New System.Windows.Forms.Button()
        _btnNext.Text = _nextButtonText
        _btnNext.Size = New Size(75, 23)
        _btnNext.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        _btnCancel = New System.Windows.Forms.Button()
        _btnCancel.Text = "Cancel"
        _btnCancel.Size = New Size(75, 23)
        _btnCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        _separator = New System.Windows.Forms.Label()
        _separator.BorderStyle = BorderStyle.Fixed3D
        _separator.Height = 2
        _separator.Dock = DockStyle.Top

        _buttonBar = New System.Windows.Forms.Panel()
        _buttonBar.Dock = DockStyle.Bottom
        _buttonBar.Height = 48
        _buttonBar.Controls.Add(_separator)
        _buttonBar.Controls.Add(_btnBack)
        _buttonBar.Controls.Add(_btnNext)
        _buttonBar.Controls.Add(_btnCancel)
        ' Placed on the bar's layout, which runs after the form's font scaling has moved its children.
        AddHandler _buttonBar.Layout, AddressOf LayoutButtons
        AddHandler _btnBack.Click, AddressOf OnBackClick
        AddHandler _btnNext.Click, AddressOf OnNextClick
        AddHandler _btnCancel.Click, AddressOf OnCancelClick

        Me.Controls.Add(_buttonBar)
        Me.Dock = DockStyle.Fill
        Me.Size = New Size(498, 400)
        LayoutButtons(Nothing, EventArgs.Empty)
    End Sub

#Region "Properties"

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Pages() As WizardPagesCollection
        Get
            Return _pages
        End Get
    End Property

    ''' <summary>
    ''' The page shown. Setting it raises BeforeSwitchPages (which may cancel or redirect) and
    ''' AfterSwitchPages, except while pages are being loaded by Pages.AddRange.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedIndex() As Integer
        Get
            Return _selectedIndex
        End Get
        Set(ByVal value As Integer)
            If value < -1 OrElse value >= _pages.Count Then
                Throw New ArgumentOutOfRangeException("SelectedIndex")
            End If
            If value = _selectedIndex Then
                Return
            End If
            If _pages.IsInitialization OrElse _selectedIndex = -1 OrElse value = -1 OrElse Me.DesignMode Then
                ActivatePage(value)
                Return
            End If
            SwitchTo(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SelectedPage() As WizardPage
        Get
            If _selectedIndex < 0 OrElse _selectedIndex >= _pages.Count Then
                Return Nothing
            End If
            Return _pages(_selectedIndex)
        End Get
    End Property

    Public Property NextEnabled() As Boolean
        Get
            Return _btnNext.Enabled
        End Get
        Set(ByVal value As Boolean)
            _btnNext.Enabled = value
        End Set
    End Property

    Public Property BackEnabled() As Boolean
        Get
            Return _btnBack.Enabled
        End Get
        Set(ByVal value As Boolean)
            _btnBack.Enabled = value
        End Set
    End Property

    Public Property CancelEnabled() As Boolean
        Get
            Return _btnCancel.Enabled
        End Get
        Set(ByVal value As Boolean)
            _btnCancel.Enabled = value
        End Set
    End Property

    ''' <summary>Text of the Next button on the last page.</summary>
    Public Property FinishButtonText() As String
        Get
            Return _finishButtonText
        End Get
        Set(ByVal value As String)
            _finishButtonText = value
            UpdateButtons()
        End Set
    End Property

    ''' <summary>Drawn in the header of Standard pages that have no PageHeaderImage of their own.</summary>
    Public Property HeaderImage() As Image
        Get
            Return _headerImage
        End Get
        Set(ByVal value As Image)
            _headerImage = value
            If SelectedPage IsNot Nothing Then SelectedPage.Invalidate()
        End Set
    End Property

    ''' <summary>Drawn down the left side of Welcome and Finish pages.</summary>
    Public Property WelcomeImage() As Image
        Get
            Return _welcomeImage
        End Get
        Set(ByVal value As Image)
            _welcomeImage = value
            If SelectedPage IsNot Nothing Then SelectedPage.Invalidate()
        End Set
    End Property

    Public Property ButtonsVisualStyle() As Janus.Windows.UI.VisualStyle
        Get
            Return _buttonsVisualStyle
        End Get
        Set(ByVal value As Janus.Windows.UI.VisualStyle)
            _buttonsVisualStyle = value
            Dim flat As FlatStyle = If(value = Janus.Windows.UI.VisualStyle.Standard, FlatStyle.Standard, FlatStyle.System)
            _btnBack.FlatStyle = flat
            _btnNext.FlatStyle = flat
            _btnCancel.FlatStyle = flat
        End Set
    End Property

#End Region

#Region "Navigation"

    ''' <summary>Moves one page on; on the last page (or a Finish page) this finishes the wizard.</summary>
    Public Sub [Next]()
        If _selectedIndex < 0 Then
            Return
        End If
        If IsLastStep() Then
            OnFinish(EventArgs.Empty)
            CloseParentForm(DialogResult.OK)
        Else
            SwitchTo(_selectedIndex + 1)
        End If
    End Sub

    Public Sub Back()
        If _selectedIndex > 0 Then
            SwitchTo(_selectedIndex - 1)
        End If
    End Sub

    Private Function IsLastStep() As Boolean
        Return _selectedIndex = _pages.Count - 1 OrElse
            (SelectedPage IsNot Nothing AndAlso SelectedPage.Style = WizardPageStyle.Finish)
    End Function

    Private Sub SwitchTo(ByVal newIndex As Integer)
        Dim oldIndex As Integer = _selectedIndex
        Dim before As New BeforeSwitchPagesEventArgs(oldIndex, newIndex)
        OnBeforeSwitchPages(before)
        If before.Cancel Then
            Return
        End If
        If before.NewIndex < 0 OrElse before.NewIndex >= _pages.Count OrElse before.NewIndex = oldIndex Then
            Return
        End If
        _switched = True
        ActivatePage(before.NewIndex)
        OnAfterSwitchPages(New AfterSwitchPagesEventArgs(oldIndex, before.NewIndex))
    End Sub

    ''' <summary>Shows the page at index and hides the others; no events.</summary>
    Private Sub ActivatePage(ByVal index As Integer)
        _selectedIndex = index
        For i As Integer = 0 To _pages.Count - 1
            Dim page As WizardPage = _pages(i)
            If i = index Then
                If page.Parent IsNot Me Then
                    Me.Controls.Add(page)
                End If
                page.Dock = DockStyle.Fill
                page.Visible = True
                page.BringToFront()
            Else
                page.Visible = False
            End If
        Next
        UpdateButtons()
    End Sub

    Private Sub UpdateButtons()
        If _btnNext Is Nothing Then
            Return
        End If
        If _selectedIndex >= 0 AndAlso IsLastStep() Then
            _btnNext.Text = _finishButtonText
        Else
            _btnNext.Text = _nextButtonText
        End If
    End Sub

    Private Sub CloseParentForm(ByVal result As DialogResult)
        Dim form As Form = Me.FindForm()
        If form Is Nothing Then
            Return
        End If
        If form.Modal Then
            form.DialogResult = result
        Else
            form.Close()
        End If
    End Sub

    Private Sub OnBackClick(ByVal sender As Object, ByVal e As EventArgs)
        Back()
    End Sub

    Private Sub OnNextClick(ByVal sender As Object, ByVal e As EventArgs)
        [Next]()
    End Sub

    Private Sub OnCancelClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim args As New CancelEventArgs()
        OnCancel(args)
        If Not args.Cancel Then
            CloseParentForm(DialogResult.Cancel)
        End If
    End Sub

    Private Sub LayoutButtons(ByVal sender As Object, ByVal e As EventArgs)
        Dim top As Integer = (_buttonBar.Height - _btnNext.Height) \ 2 + 1
        _btnCancel.Location = New Point(_buttonBar.Width - _btnCancel.Width - 12, top)
        _btnNext.Location = New Point(_btnCancel.Left - _btnNext.Width - 12, top)
        _btnBack.Location = New Point(_btnNext.Left - _btnBack.Width, top)
    End Sub

#End Region

#Region "Events"

    Protected Overridable Sub OnBeforeSwitchPages(ByVal e As BeforeSwitchPagesEventArgs)
        RaiseEvent BeforeSwitchPages(Me, e)
    End Sub

    Protected Overridable Sub OnAfterSwitchPages(ByVal e As AfterSwitchPagesEventArgs)
        RaiseEvent AfterSwitchPages(Me, e)
    End Sub

    Protected Overridable Sub OnCancel(ByVal e As CancelEventArgs)
        RaiseEvent Cancel(Me, e)
    End Sub

    Protected Overridable Sub OnFinish(ByVal e As EventArgs)
        RaiseEvent Finish(Me, e)
    End Sub

    ''' <summary>
    ''' Pages.AddRange leaves its last page selected; the wizard opens on the first page unless
    ''' the form has already moved it.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If Not Me.DesignMode AndAlso Not _switched AndAlso _pages.Count > 0 Then
            ActivatePage(0)
        End If
    End Sub

    ''' <summary>Pages put into Controls by the designer stay hidden until selected.</summary>
    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Dim page As WizardPage = TryCast(e.Control, WizardPage)
        If page IsNot Nothing Then
            page.Dock = DockStyle.Fill
            page.Visible = (_selectedIndex >= 0 AndAlso _selectedIndex < _pages.Count AndAlso _pages(_selectedIndex) Is page)
            If page.Visible Then page.BringToFront()
        End If
    End Sub

#End Region

End Class
