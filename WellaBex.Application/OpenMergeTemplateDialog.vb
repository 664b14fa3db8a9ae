''' <summary>
''' Shows the template files in the folder from WellaBexApp.GetMergeTemplatesFolder, and lets the
''' user rename, delete, create or edit them. Each list item's Tag holds the file's full path, which
''' SelectedFileName, Delete and Edit read. FileSystemWatcher1 watches the same folder, and its
''' Filter also picks which files are listed. Its Created and Deleted events rebuild the list.
''' cbForm must be assigned before New or Edit is clicked.
''' </summary>
Public Class OpenMergeTemplateDialog

    Friend cbForm As MailMergeDialog

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The watcher path is set before the first load, so later changes to this same folder
        ' trigger a reload.
        FileSystemWatcher1.Path = WellaBexApp.GetMergeTemplatesFolder

        LoadTemplates()

    End Sub

    Private Sub LoadTemplates()
        Dim di As New IO.DirectoryInfo(WellaBexApp.GetMergeTemplatesFolder)
        If Not di.Exists Then
            di.Create()
            di.Refresh()
        End If

        lvTemplates.Clear()

        ' Uses the watcher's Filter, so the list and the watcher's events cover the same set of
        ' files.
        For Each fi As IO.FileInfo In di.GetFiles(Me.FileSystemWatcher1.Filter)

            ' Strips the extension for display, e.g. "Letter.doc" becomes "Letter"; the full path
            ' is kept in Tag.
            Dim sFile As String = fi.Name.Substring(0, fi.Name.Length - fi.Extension.Length)

            If sFile.StartsWith("~"c) Then    'if its a working file in word
                Continue For
            End If

            ' A file whose whole name is its extension, such as ".doc", yields an empty name and
            ' is skipped.
            If String.IsNullOrEmpty(sFile) Then
                Continue For
            End If

            Dim lvItem As ListViewItem = Me.lvTemplates.Items.Add(sFile, 0)
            ' Assumes the ListView already has at least one group, since Groups(0) is indexed
            ' directly.
            Me.lvTemplates.Groups(0).Items.Add(lvItem)
            lvItem.Tag = fi.FullName

        Next

        If lvTemplates.Items.Count > 0 Then
            lvTemplates.Sort()
            ' Selecting the first item raises SelectedIndexChanged, which enables the OK, Delete
            ' and Edit buttons.
            lvTemplates.Items(0).Selected = True
        End If


    End Sub


    Private Sub lvReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTemplates.DoubleClick
        If Me.lvTemplates.SelectedItems.Count > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub lvReports_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvTemplates.AfterLabelEdit
        ' The typed label is always discarded. After a successful rename, the text comes back from
        ' the new file name when the list is reloaded.
        e.CancelEdit = True
        Dim sOldFileName As String = lvTemplates.Items(e.Item).Tag

        If Not String.IsNullOrEmpty(e.Label) Then
            ' A name equal to the current one, ignoring case, leaves the file untouched.
            If e.Label.Equals(lvTemplates.Items(e.Item).Text, StringComparison.InvariantCultureIgnoreCase) Then
                Exit Sub
            End If
            Try
                ' RenameFile takes a bare name and keeps the folder. ".doc" is always appended,
                ' whatever the old extension was.
                My.Computer.FileSystem.RenameFile(sOldFileName, e.Label & ".doc")
                ' The watcher handles only Created and Deleted events, so a rename needs an
                ' explicit reload.
                LoadTemplates()
            Catch ex As Exception
                WellaBexApp.ShowEx(ex)
            End Try
        End If
    End Sub

    Private Sub lvReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvTemplates.SelectedIndexChanged
        If Me.lvTemplates.SelectedItems.Count > 0 Then
            EnableButtons()
        Else
            DisableButtons()
        End If

    End Sub

    Private Sub EnableButtons()
        btnOK.Enabled = True
        btnDelete.Enabled = True
        btnEdit.Enabled = True
    End Sub

    Private Sub DisableButtons()
        btnOK.Enabled = False
        btnDelete.Enabled = False
        btnEdit.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns the full path of the first selected item, or Nothing when no item is selected.
    ''' </summary>
    Public ReadOnly Property SelectedFileName() As String
        Get
            If lvTemplates.SelectedItems.Count > 0 Then
                Dim lvItem As ListViewItem = lvTemplates.SelectedItems(0)
                Return lvItem.Tag
            End If
            Return Nothing
        End Get
    End Property

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lvTemplates.SelectedItems.Count > 0 Then
            Dim lvItem As ListViewItem = lvTemplates.SelectedItems(0)
            Try
                IO.File.Delete(lvItem.Tag)
                LoadTemplates()
            Catch ex As Exception
                WellaBexApp.ShowEx(ex)
            End Try
        End If

        ' The reload may have changed the selection, so the button state is recomputed from it.
        If lvTemplates.SelectedItems.Count > 0 Then
            EnableButtons()
        Else
            DisableButtons()
        End If

    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Using oForm As New SaveMergeTemplateDialog
            If oForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                cbForm.CreateAndOpenNewMailMergeTemplate(oForm.FileName)
            End If
        End Using
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If lvTemplates.SelectedItems.Count > 0 Then
            Dim lvItem As ListViewItem = lvTemplates.SelectedItems(0)
            cbForm.OpenMailMergeTemplate(lvItem.Tag)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    End Sub

    Private Sub FileSystemWatcher1_Created(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Created
        LoadTemplates()
    End Sub

    Private Sub FileSystemWatcher1_Deleted(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        LoadTemplates()
    End Sub

End Class
