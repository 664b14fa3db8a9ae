' Provides a dialog for editing an email subject and HTML body, with placeholder field names
' inserted from a menu and an optional default subject and body. A body assigned through
' MessageBody is not written to the editor at once. It is kept in setBody, and the Timer1 tick
' pushes it into HtmlEditor1 and then clears it. OK closes the dialog only after ValidateData
' passes, and a caller-supplied Verification predicate replaces the built-in subject check.
Option Explicit On
Option Strict On
Imports System.Windows.Forms
Imports Janus.Windows
Imports WellaBex.CommonData

Public Class EmailAssigneeDataForm

    Sub New()
        InitializeComponent()
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The style manager is applied only when a main form exists, so the dialog can still open
        ' without one.
        If WellaBexApp.MainForm IsNot Nothing Then
            WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
        End If
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ValidateData() Then
            ' Setting DialogResult closes a dialog shown with ShowDialog, so a failed validation
            ' keeps it open with the error shown.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Protected Overridable Function ValidateData() As Boolean
        Dim isValid As Boolean = True
        ' A caller-supplied predicate fully replaces the subject check, and errorProvider is then
        ' left untouched. A whitespace-only subject passes the built-in check.
        If Verification IsNot Nothing Then
            isValid = Verification(Me)
        Else
            If String.IsNullOrEmpty(txtSubject.Text) Then
                errorProvider.SetError(txtSubject, "Subject is required")
                isValid = False
            Else
                errorProvider.SetError(txtSubject, "")
            End If
        End If
        Return isValid
    End Function

    Public Property Subject() As String
        Get
            Return txtSubject.Text
        End Get
        Set(ByVal value As String)
            txtSubject.Text = value
        End Set
    End Property

    Public Property Verification As Predicate(Of EmailAssigneeDataForm)

    Public Property MessageBody() As String
        Get
            ' A pending body wins over the editor, so reading right after setting "x" returns "x"
            ' before any tick. An editor with no text returns _defBody, which is Nothing if
            ' SetDefault was never called.
            If setBody IsNot Nothing Then
                Return setBody
            ElseIf IsEmptyHtml() Then
                Return _defBody
            Else
                Return HtmlEditor1.BodyHtml
            End If
        End Get
        Set(ByVal value As String)
            ' This only stores the value, and the Timer1 tick copies it into the editor.
            setBody = value
        End Set
    End Property

    Public ReadOnly Property MessageBodyText() As String
        Get
            Return HtmlEditor1.BodyText
        End Get
    End Property
    Public ReadOnly Property Images As IEnumerable(Of ImageData)
        Get
            Return HtmlEditor1.GetImages
        End Get
    End Property

    Private Function IsEmptyHtml() As Boolean
        ' The check uses plain text, so a body holding only markup or images counts as empty.
        Return String.IsNullOrEmpty(HtmlEditor1.BodyText)
    End Function

    Private Sub btnFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFieldNames.Click
        ContextMenuStrip1.Show(btnFieldNames, New Point(0, btnFieldNames.Height))
    End Sub

    Private Sub ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EMAILToolStripMenuItem.Click, ACCOUNTNAMEToolStripMenuItem.Click, LOCATIONToolStripMenuItem.Click, ToolStripMenuItem1.Click, ToolStripMenuItem5.Click, ToolStripMenuItem2.Click, ToolStripMenuItem4.Click, NOTESToolStripMenuItem.Click, STARTToolStripMenuItem.Click, PHONEToolStripMenuItem.Click, ENDToolStripMenuItem.Click, DURATIONToolStripMenuItem.Click
        ' The menu caption is trimmed and padded with one space on each side, so "X " is inserted
        ' as " X ".
        HtmlEditor1.InsertText(String.Format(" {0} ", DirectCast(sender, ToolStripMenuItem).Text.Trim))
        HtmlEditor1.Focus()
    End Sub

    Public Sub SetDefault(subject As String, body As String)
        _defSubject = subject
        _defBody = body
        ' The button depends only on the default body, so a default subject alone does not show
        ' it.
        btnSetDefault.Visible = Not String.IsNullOrEmpty(_defBody)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If setBody IsNot Nothing Then
            HtmlEditor1.BodyHtml = setBody
            ' If the applied body has no text and a default body exists, the default is used
            ' instead.
            If IsEmptyHtml() AndAlso Not String.IsNullOrEmpty(_defBody) Then
                HtmlEditor1.BodyHtml = _defBody
            End If
            ' Clearing the pending body makes later ticks do nothing until MessageBody is set
            ' again.
            setBody = Nothing
        End If
    End Sub

    Private setBody As String
    Private _defSubject As String
    Private _defBody As String

    Private Sub btnSetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefault.Click
        If Not String.IsNullOrEmpty(_defSubject) Then
            Subject = _defSubject
        End If
        If Not String.IsNullOrEmpty(_defBody) Then
            ' This goes through the MessageBody setter, so the editor changes on the next Timer1
            ' tick rather than immediately.
            MessageBody = _defBody
        End If
    End Sub

    Private Sub btnRunSpellCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRunSpellCheck.Click
        HtmlEditor1.RunSpellCheck()
    End Sub
End Class
