' Edits the print settings of a SchedulePrintDocument for whatever view its schedule is showing.
' On load, the form copies layout, fonts, header and footer text, shading and (for views other
' than Month and Week) the time range from the document into its controls. The current view
' decides which layout choices are offered, which appointment font is edited and which preview
' image is shown. OK writes the values back for that view only and closes; Cancel closes without
' writing. The schedulePrintDocument field must be set before the form loads, because the Load
' handler reads it straight away.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing
Imports Janus.Windows
Imports Janus.Windows.Schedule
Imports Janus.Windows.CalendarCombo
Imports Janus.Windows.UI.CommandBars
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.UI

Public Class PageSetup 
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Must be assigned before Show, since PageSetup_Load dereferences it at once. btnPaper_Click
	''' also hands it to the page setup dialog, which edits its page settings directly, so paper
	''' changes stay even if this form is cancelled.
	''' </summary>
	Public schedulePrintDocument As SchedulePrintDocument
    ''' <summary>
    ''' These stay Nothing until PageSetup_Load copies the fonts from the document.
    ''' </summary>
    Private mHeaderFont, mFooterFont, mHeadingsFont, mAppointmentsFont As Font
    ''' <summary>
    ''' Set from the schedule's view in PageSetup_Load, overwriting any value given from outside,
    ''' and read by SetPreviewImage and btnOK_Click to choose the same branch that Load chose.
    ''' </summary>
    Public mCurrentView As ScheduleView

#Region ".  Protected Methods  ."
    ''' <summary>
    ''' Set the theme.
    ''' </summary>
    ''' <param name="e">Event arguments</param>
    ''' <remarks>None</remarks>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' MyBase.OnLoad raises Load, so PageSetup_Load has already filled the controls before the
        ' theme is added.
        MyBase.OnLoad(e)

        ' Set the theme
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub
#End Region

    Public Property HeaderFont() As Font
        Set(ByVal value As Font)
            ' The Nothing check avoids calling Equals on Nothing on the first assignment; an equal
            ' font leaves the field and edit box untouched.
            If (mHeaderFont Is Nothing) OrElse Not mHeaderFont.Equals(value) Then
                mHeaderFont = value
                ChangeEditBox(txtHeader, mHeaderFont)
            End If
        End Set
        Get
            Return mHeaderFont
        End Get
    End Property

    Public Property FooterFont() As Font
        Set(ByVal value As Font)
            If (mFooterFont Is Nothing) OrElse Not mFooterFont.Equals(value) Then
                mFooterFont = value
                ChangeEditBox(txtFooter, FooterFont)
            End If
        End Set
        Get
            Return mFooterFont
        End Get
    End Property

    Public Property HeadingsFont() As Font
        Set(ByVal value As Font)
            If (mHeadingsFont Is Nothing) OrElse Not mHeadingsFont.Equals(value) Then
                mHeadingsFont = value
                ChangeEditBox(txtHeadingsFont, HeadingsFont)
            End If
        End Set
        Get
            Return mHeadingsFont
        End Get
    End Property

    Public Property AppointmentsFont() As Font
        Set(ByVal value As Font)
            If (mAppointmentsFont Is Nothing) OrElse Not mAppointmentsFont.Equals(value) Then
                mAppointmentsFont = value
                ChangeEditBox(txtAppointmentFont, AppointmentsFont)
            End If
        End Set
        Get
            Return mAppointmentsFont
        End Get

    End Property

    ''' <summary>
    ''' Shows the font as text, e.g. a 10-point Arial font gives "10 pt. Arial". The box is drawn in
    ''' the chosen family and style but keeps its own size, so a 36 pt choice still displays at the
    ''' box's size.
    ''' </summary>
    Private Sub ChangeEditBox(ByVal editBox As EditBox, ByVal font As Font)
        editBox.Text = font.Size.ToString() & " pt. " & font.FontFamily.Name

        Dim desEditBox As System.Drawing.Font = New Font(font.FontFamily, editBox.Font.Size, font.Style)
        editBox.Font = desEditBox

    End Sub

    ''' <summary>
    ''' Change the preview image depending on the configuration of the schedule
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetPreviewImage()
        ' Preview indexes: Month uses 4 for one page and 5 for two, Week uses 2 and 3, and any
        ' other view uses 0 when the schedule shows one date and 1 otherwise. The layout combo is
        ' not consulted in that last case.
        Dim toPrint As Image = Nothing
        Select Case mCurrentView
            Case ScheduleView.Month
                ' In Month and Week views the combo holds LayoutPages values, so the integer
                ' comparison matches OnePage.
                If (CInt(Me.cboLayout.SelectedValue) = LayoutPages.OnePage) Then
                    toPrint = Me.imgPreview.Images(4)
                Else
                    toPrint = Me.imgPreview.Images(5)
                End If

            Case ScheduleView.Week
                If (CInt(Me.cboLayout.SelectedValue) = LayoutPages.OnePage) Then
                    toPrint = Me.imgPreview.Images(2)
                Else
                    toPrint = Me.imgPreview.Images(3)
                End If

            Case Else
                If (Me.schedulePrintDocument.Schedule.Dates.Count = 1) Then
                    toPrint = Me.imgPreview.Images(0)
                Else
                    toPrint = Me.imgPreview.Images(1)
                End If
        End Select

        Me.picPreview.Image = toPrint

    End Sub

    Private Sub textBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLeftFooter.Enter, txtRightFooter.Enter, txtCenterFooter.Enter, txtRightHeader.Enter, txtLeftHeader.Enter, txtCenterHeader.Enter
        ' The field-insert toolbar is usable only while one of the six header or footer boxes has
        ' focus; textBox_Leave turns it off again.
        Me.ToolBar.Enabled = True
    End Sub

    Private Sub textBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLeftFooter.Leave, txtRightFooter.Leave, txtCenterFooter.Leave, txtRightHeader.Leave, txtLeftHeader.Leave, txtCenterHeader.Leave
        Me.ToolBar.Enabled = False
    End Sub

    Private Sub btnHeader_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHeader.Click
        ' The dialog opens on the current font. Cancel leaves the property as it was, and choosing
        ' an equal font causes no refresh because the setter compares first.
        Me.fontDialog1.Font = HeaderFont
        'if the user changed the font and clicks ok, we change the font
        If Me.fontDialog1.ShowDialog() = DialogResult.OK Then
            HeaderFont = Me.fontDialog1.Font
        End If
    End Sub

    Private Sub btnFooter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFooter.Click
        Me.fontDialog1.Font = FooterFont
        'if the user changed the font and clicks ok, we change the font
        If Me.fontDialog1.ShowDialog() = DialogResult.OK Then
            FooterFont = Me.fontDialog1.Font
        End If
    End Sub

    Private Sub btnHeading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHeading.Click
        Me.fontDialog1.Font = HeadingsFont
        'if the user changed the font and clicks ok, we change the font
        If Me.fontDialog1.ShowDialog() = DialogResult.OK Then
            HeadingsFont = Me.fontDialog1.Font
        End If
    End Sub

    Private Sub btnAppointments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAppointments.Click
        Me.fontDialog1.Font = AppointmentsFont
        'if the user changed the font and clicks ok, we change the font
        If Me.fontDialog1.ShowDialog() = DialogResult.OK Then
            AppointmentsFont = Me.fontDialog1.Font
        End If
    End Sub

    Private Sub PageSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set first, because assigning cboLayout.SelectedValue below raises SelectedIndexChanged,
        ' which calls SetPreviewImage, which reads mCurrentView.
        mCurrentView = schedulePrintDocument.Schedule.View
        ' Day and Timeline offer DayViewPrintMode values; every other view offers LayoutPages
        ' values. btnOK_Click casts the selection back to the matching enum, so the two lists must
        ' stay paired with these branches.
        If mCurrentView = ScheduleView.Day OrElse mCurrentView = ScheduleView.Timeline Then
            Me.cboLayout.Items.Add("One Page/Day", DayViewPrintMode.DayPage)
            Me.cboLayout.Items.Add("One Page/View", DayViewPrintMode.ViewPage)
            Me.cboLayout.SelectedValue = schedulePrintDocument.DayViewPrintMode
        Else
            Me.cboLayout.Items.Add("One Page", LayoutPages.OnePage)
            Me.cboLayout.Items.Add("Two Pages", LayoutPages.TwoPages)
            Me.cboLayout.SelectedValue = schedulePrintDocument.LayoutPages
        End If


        Me.HeaderFont = schedulePrintDocument.HeaderFont
        Me.FooterFont = schedulePrintDocument.FooterFont
        Me.HeadingsFont = schedulePrintDocument.DateHeadingsFont

        Select Case mCurrentView
            Case ScheduleView.Month
                ' The weekend compression box is shown only for Month, and its value is written
                ' back only in the Month branch of btnOK_Click.
                Me.chkCompress.Visible = True
                Me.chkCompress.Checked = schedulePrintDocument.CompressWeekEnds
                Me.AppointmentsFont = schedulePrintDocument.MonthFont
            Case ScheduleView.Week
                Me.AppointmentsFont = schedulePrintDocument.WeekFont
            Case Else
                Me.AppointmentsFont = schedulePrintDocument.DayFont
                Me.lblStartTime.Enabled = True
                Me.lblEndTime.Enabled = True
                Me.clcStartTime.Enabled = True
                Me.clcEndTime.Enabled = True
                ' StartTime and EndTime are TimeSpans added to today's midnight so the time
                ' pickers can show them; btnOK_Click takes TimeOfDay back out. For example, 08:00
                ' becomes today at 08:00 and returns as 08:00.
                Me.clcStartTime.Value = Date.Today.Date.Add(schedulePrintDocument.StartTime)
                Me.clcEndTime.Value = Date.Today.Date.Add(schedulePrintDocument.EndTime)
        End Select

        ' Called after the combo is filled, since the Month and Week branches read its
        ' SelectedValue.
        SetPreviewImage()

        ' Appends the view name to the label's existing text instead of replacing it.
        Me.lblCurrentView.Text &= mCurrentView.ToString()
        Me.txtLeftHeader.Text = schedulePrintDocument.HeaderLeft
        Me.txtCenterHeader.Text = schedulePrintDocument.HeaderCenter
        Me.txtRightHeader.Text = schedulePrintDocument.HeaderRight
        Me.txtLeftFooter.Text = schedulePrintDocument.FooterLeft
        Me.txtCenterFooter.Text = schedulePrintDocument.FooterCenter
        Me.txtRightFooter.Text = schedulePrintDocument.FooterRight
        Me.chkShading.Checked = schedulePrintDocument.GrayShading

    End Sub

    ''' <summary>
    ''' Only the settings belonging to the current view are written. For example, in Week view
    ''' MonthFont, CompressWeekEnds and the time range in the document are left unchanged.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        schedulePrintDocument.HeaderFont = HeaderFont
        schedulePrintDocument.FooterFont = FooterFont
        schedulePrintDocument.DateHeadingsFont = HeadingsFont

        Select Case mCurrentView
            Case ScheduleView.Month
                schedulePrintDocument.CompressWeekEnds = Me.chkCompress.Checked
                schedulePrintDocument.MonthFont = AppointmentsFont
                ' The cast relies on Load having filled the combo with LayoutPages values for
                ' Month and Week.
                schedulePrintDocument.LayoutPages = CType(Me.cboLayout.SelectedValue, LayoutPages)
            Case ScheduleView.Week
                schedulePrintDocument.WeekFont = AppointmentsFont
                schedulePrintDocument.LayoutPages = CType(Me.cboLayout.SelectedValue, LayoutPages)
            Case Else
                schedulePrintDocument.DayFont = AppointmentsFont
                schedulePrintDocument.StartTime = clcStartTime.Value.TimeOfDay
                schedulePrintDocument.EndTime = clcEndTime.Value.TimeOfDay
                ' For views other than Month and Week the combo holds DayViewPrintMode values, as
                ' filled in Load.
                schedulePrintDocument.DayViewPrintMode = CType(Me.cboLayout.SelectedValue, DayViewPrintMode)

        End Select

        schedulePrintDocument.HeaderLeft = Me.txtLeftHeader.Text
        schedulePrintDocument.HeaderCenter = Me.txtCenterHeader.Text
        schedulePrintDocument.HeaderRight = Me.txtRightHeader.Text
        schedulePrintDocument.FooterLeft = Me.txtLeftFooter.Text
        schedulePrintDocument.FooterCenter = Me.txtCenterFooter.Text
        schedulePrintDocument.FooterRight = Me.txtRightFooter.Text
        schedulePrintDocument.GrayShading = chkShading.Checked
        ' Both buttons only close the form; this handler is the only path that copies values into
        ' the document.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub cboLayout_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLayout.SelectedIndexChanged
        ' Keeps the preview in step with the chosen layout; it also runs when Load sets the
        ' initial selection.
        SetPreviewImage()
    End Sub

    Private Sub btnPaper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaper.Click
        ' Points the dialog at the print document, so the paper, margins and orientation chosen
        ' there apply to it directly.
        Me.pageSetupDialog1.Document = Me.schedulePrintDocument
        Me.pageSetupDialog1.ShowDialog()
    End Sub

    Private Sub UiCommandManager1_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles UiCommandManager1.CommandClick
        ' Acts only when the focused control is an EditBox; any other control, or none, ends the
        ' handler.
        Dim t As EditBox = Nothing
        If (Not (Me.ActiveControl) Is Nothing) AndAlso (TypeOf (Me.ActiveControl) Is EditBox) Then
            t = CType(Me.ActiveControl, EditBox)
        End If
        If (t Is Nothing) Then
            Exit Sub
        End If

        ' Each command appends its bracketed token at the end of the text, not at the caret; for
        ' example, "Page " followed by cmdPageNumber gives "Page [Page #]". Unknown keys do
        ' nothing.
        Select Case e.Command.Key
            Case "cmdPageNumber"
                t.Text &= "[Page #]"
            Case "cmdTotalPages"
                t.Text &= "[Total Pages]"
            Case "cmdDatePrinted"
                t.Text &= "[Date Printed]"
            Case "cmdTimePrinted"
                t.Text &= "[Time Printed]"
            Case "cmdUser"
                t.Text &= "[User Name]"
        End Select

    End Sub
End Class
