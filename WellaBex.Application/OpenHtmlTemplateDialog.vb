' Lets the user pick, rename or delete HTML templates stored as .html files in the templates
' folder, each with an optional .txt file of the same base name holding its plain text. The list
' is rebuilt from disk on form load and after every rename or delete, and each item's Tag holds
' the full .html path. A selection enables the OK and Delete buttons, and double-clicking a
' selection closes the dialog with OK. The caller then reads HtmlTemplate, which loads the chosen
' files.
Imports System.IO

Public Class OpenHtmlTemplateDialog

    ''' <summary>
    ''' Loads the templates from the disk
    ''' </summary>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        LoadTemplates()
    End Sub

    Private Sub LoadTemplates()

        ' The folder is created when missing, and Refresh updates the cached Exists state before
        ' files are listed.
        Dim templateDirectory As New DirectoryInfo(WellaBexApp.GetHtmlTemplatesFolder)
        If Not templateDirectory.Exists Then
            templateDirectory.Create()
            templateDirectory.Refresh()
        End If

        lvTemplates.Clear()

        For Each fileInfo As FileInfo In templateDirectory.GetFiles("*.html")
            ' The extension is cut off for the caption, so "Welcome.html" shows as "Welcome". A
            ' file named just ".html" gives an empty caption and is skipped.
            Dim caption As String = fileInfo.Name.Substring(0, fileInfo.Name.Length - fileInfo.Extension.Length)
            If String.IsNullOrEmpty(caption) Then Continue For

            Dim Item As ListViewItem = lvTemplates.Items.Add(caption, 0)
            lvTemplates.Groups(0).Items.Add(Item)
            Item.Tag = fileInfo.FullName
        Next


        If lvTemplates.Items.Count > 0 Then
            lvTemplates.Sort()
            ' Selecting the first item after sorting gives the user a default choice.
            lvTemplates.Items(0).Selected = True

        End If

    End Sub


    Private Sub lvReports_DoubleClick(sender As Object, e As System.EventArgs) Handles lvTemplates.DoubleClick
        If lvTemplates.SelectedItems.Count > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If


    End Sub

    Private Sub lvReports_AfterLabelEdit(sender As Object, e As System.Windows.Forms.LabelEditEventArgs) Handles lvTemplates.AfterLabelEdit
        ' The edit is always cancelled. A successful rename shows the new text through
        ' LoadTemplates, and a skipped or failed one leaves the old caption.
        e.CancelEdit = True
        Dim fileName As String = CType(lvTemplates.Items.Item(e.Item).Tag, String)
        ' Empty labels and changes only in letter case are ignored.
        If Not String.IsNullOrEmpty(e.Label) AndAlso (Not e.Label.Equals(lvTemplates.Items(e.Item).Text, StringComparison.InvariantCultureIgnoreCase)) Then
            Try
                ' RenameFile takes only the new name, so the file stays in its folder. The .txt
                ' companion is renamed too, so both files keep one base name.
                My.Computer.FileSystem.RenameFile(fileName, e.Label & ".html")
                Dim plainTextFileName As String = Path.ChangeExtension(fileName, ".txt")
                If File.Exists(plainTextFileName) Then
                    My.Computer.FileSystem.RenameFile(plainTextFileName, e.Label & ".txt")
                End If
                LoadTemplates()
            Catch ex As Exception
                GCF.LogService.ShowEx(ex)
            End Try
        End If
    End Sub


    Private Sub lvReports_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvTemplates.SelectedIndexChanged
        If lvTemplates.SelectedItems.Count > 0 Then
            EnableButtons()
        Else
            DisableButtons()
        End If
    End Sub

    Private Sub EnableButtons()
        btnOK.Enabled = True
        btnDelete.Enabled = True
    End Sub

    Private Sub DisableButtons()
        btnOK.Enabled = False
        btnDelete.Enabled = False
    End Sub

    Public ReadOnly Property HtmlTemplate As HtmlTemplate
        Get
            If lvTemplates.SelectedItems.Count > 0 Then

                Dim fileName As String
                Dim Item As ListViewItem = lvTemplates.SelectedItems(0)
                fileName = CType(Item.Tag, String)
                ' The item's caption becomes the template name.
                Dim template As New HtmlTemplate(Item.Text, File.ReadAllText(fileName))

                Dim plainTextFileName As String = Path.ChangeExtension(fileName, ".txt")
                ' Without a .txt file, PlainText stays unset and is derived from the HTML instead.
                If File.Exists(plainTextFileName) Then
                    template.PlainText = File.ReadAllText(plainTextFileName)

                End If

                Return template
            End If

            Return Nothing

        End Get
    End Property

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Try

            If lvTemplates.SelectedItems.Count > 0 Then
                Dim Item As ListViewItem = lvTemplates.SelectedItems(0)
                If WellaBexApp.Show(Me, String.Format("Do you want to delete template '{0}'?", Path.GetFileName(CType(Item.Tag, String))), Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                    File.Delete(CType(Item.Tag, String))
                    ' File.Delete does nothing when the .txt file is missing, so a template
                    ' without one is deleted without error.
                    File.Delete(Path.ChangeExtension(CType(Item.Tag, String), ".txt"))
                    LoadTemplates()

                End If

            End If

        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try

    End Sub
End Class
