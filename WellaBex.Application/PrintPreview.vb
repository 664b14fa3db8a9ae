Imports System.Drawing.Printing

''' <summary>
''' Print preview window for a view's print document: the pages with zoom and page choice, and a
''' Print button that sends the document to the printer chosen in the print dialog.
''' </summary>
Public Class PrintPreview
    Inherits System.Windows.Forms.Form

    Private ReadOnly preview As System.Windows.Forms.PrintPreviewControl
    Private ReadOnly toolBar As System.Windows.Forms.ToolStrip
    Private ReadOnly pageBox As System.Windows.Forms.ToolStripComboBox
    Private ReadOnly zoomBox As System.Windows.Forms.ToolStripComboBox
    Private _document As PrintDocument

    Private Shared ReadOnly Zooms As Double() = {0.25, 0.5, 0.75, 1.0, 1.5, 2.0}

    Public Sub New()
        preview = New System.Windows.Forms.PrintPreviewControl()
        preview.Dock = DockStyle.Fill
        preview.AutoZoom = True
        toolBar = New System.Windows.Forms.ToolStrip()
        toolBar.GripStyle = ToolStripGripStyle.Hidden
        Dim printButton As New System.Windows.Forms.ToolStripButton("&Print...")
        AddHandler printButton.Click, AddressOf OnPrintClick
        zoomBox = New System.Windows.Forms.ToolStripComboBox()
        zoomBox.DropDownStyle = ComboBoxStyle.DropDownList
        zoomBox.Items.Add("Whole page")
        For Each z As Double In Zooms
            zoomBox.Items.Add(String.Format("{0:0}%", z * 100))
        Next
        zoomBox.SelectedIndex = 0
        AddHandler zoomBox.SelectedIndexChanged, AddressOf OnZoomChanged
        pageBox = New System.Windows.Forms.ToolStripComboBox()
        pageBox.DropDownStyle = ComboBoxStyle.DropDownList
        AddHandler pageBox.SelectedIndexChanged, AddressOf OnPageChanged
        Dim closeButton As New System.Windows.Forms.ToolStripButton("&Close")
        AddHandler closeButton.Click, Sub(s, e) Me.Close()
        toolBar.Items.AddRange(New ToolStripItem() {printButton, New ToolStripSeparator(),
                                                    New ToolStripLabel("Zoom:"), zoomBox,
                                                    New ToolStripLabel("Page:"), pageBox,
                                                    New ToolStripSeparator(), closeButton})
        Me.Controls.Add(preview)
        Me.Controls.Add(toolBar)
        Me.Text = "Print Preview"
        Me.Size = New Size(800, 700)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>Shows the document's pages in a window owned by ownerForm.</summary>
    Public Overloads Sub Show(ByVal document As PrintDocument, ByVal ownerForm As Form)
        _document = document
        preview.Document = document
        AddHandler document.EndPrint, AddressOf OnDocumentLaidOut
        Me.Show(ownerForm)
    End Sub

    ''' <summary>After the preview has laid out the pages, the page list is filled.</summary>
    Private Sub OnDocumentLaidOut(ByVal sender As Object, ByVal e As PrintEventArgs)
        If e.PrintAction <> PrintAction.PrintToPreview Then Return
        BeginInvoke(New MethodInvoker(AddressOf FillPages))
    End Sub

    Private Sub FillPages()
        Dim pages As Integer = GetPageCount()
        pageBox.Items.Clear()
        For i As Integer = 1 To Math.Max(1, pages)
            pageBox.Items.Add(i.ToString())
        Next
        pageBox.SelectedIndex = Math.Min(preview.StartPage, pageBox.Items.Count - 1)
    End Sub

    ''' <summary>Number of pages the preview holds (PrintPreviewControl does not publish it).</summary>
    Private Function GetPageCount() As Integer
        Dim field = GetType(System.Windows.Forms.PrintPreviewControl).GetField("pageInfo", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Dim pages As Array = If(field Is Nothing, Nothing, TryCast(field.GetValue(preview), Array))
        Return If(pages Is Nothing, 1, pages.Length)
    End Function

    Private Sub OnPageChanged(ByVal sender As Object, ByVal e As EventArgs)
        If pageBox.SelectedIndex >= 0 Then preview.StartPage = pageBox.SelectedIndex
    End Sub

    Private Sub OnZoomChanged(ByVal sender As Object, ByVal e As EventArgs)
        If zoomBox.SelectedIndex <= 0 Then
            preview.AutoZoom = True
        Else
            preview.AutoZoom = False
            preview.Zoom = Zooms(zoomBox.SelectedIndex - 1)
        End If
    End Sub

    Private Sub OnPrintClick(ByVal sender As Object, ByVal e As EventArgs)
        If _document Is Nothing Then Return
        Using dialog As New PrintDialog()
            dialog.Document = _document
            dialog.UseEXDialog = True
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _document.Print()
            End If
        End Using
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If _document IsNot Nothing Then
            RemoveHandler _document.EndPrint, AddressOf OnDocumentLaidOut
        End If
        MyBase.OnFormClosed(e)
    End Sub

End Class
