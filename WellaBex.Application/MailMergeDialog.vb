' Lets the user choose a Word mail-merge template and, optionally, an address type, then has a
' MailMerge object create or open that template. ActOn is the entry point: it fills the address
' list, initializes a MailMerge with the tasks, contacts and fields, stores it in _mergeObject and
' shows the form modally. When the form loads, and again after browsing, the template list is
' rebuilt from the merge templates folder. MailMergeArguments is rebuilt from the current
' selections each time it is read, so it must be read before the form is disposed.
Imports System.IO
Imports WellaBex.BusinessLayer
Imports WellaBex.LegacyCOM

Public Class MailMergeDialog
    ''' <summary>
    ''' Assigned by ActOn before ShowDialog; the two Friend template methods depend on it being set.
    ''' </summary>
    Private _mergeObject As MailMerge


    ''' <summary>
    ''' Initializes list of available addresses to select to contact.Address property.
    ''' </summary>
    ''' <remarks>
    ''' This method intended to init the secondary address selector control in case when at least one address type other the default defined in system.
    ''' </remarks>
    Public Sub InitAddress()

        Dim addresses = GlobalCache.Instance.GetNamedObjects(Coords.ContactAddressTypeID)

        ' The address selector is shown only when at least one address type is defined.
        If addresses.Count > 0 Then
            cmbDefaultAddress.Visible = True
            lblDefaultAddress.Visible = True
            ' Index 0 stands for the default address; MailMergeArguments ignores index 0, so
            ' AddressTypeID is left unset for it.
            cmbDefaultAddress.Items.Add("(default)", Guid.Empty)

            For Each address In addresses
                cmbDefaultAddress.Items.Add(address.Name, Value:=address.ID)
            Next
            cmbDefaultAddress.SelectedIndex = 0
        Else
            cmbDefaultAddress.Visible = False
            lblDefaultAddress.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Takes the arguments from the current selections, overrides only the file name, and passes
    ''' them to _mergeObject.
    ''' </summary>
    Friend Sub CreateAndOpenNewMailMergeTemplate(filePath As String)
        Dim arg = Me.MailMergeArguments
        arg.FileName = filePath

        _mergeObject.CreateAndOpenNewMailMergeTemplate(arg)

    End Sub

    Friend Sub OpenMailMergeTemplate(filePath As String)
        Dim arg = Me.MailMergeArguments
        arg.FileName = filePath

        _mergeObject.OpenMailMergeTemplate(arg)

    End Sub

    ''' <summary>
    ''' Generate marget object, launch dialog and generate new merge/use existing template to process.
    ''' </summary>
    ''' <param name="tasks"></param>
    ''' <param name="contactList"></param>
    ''' <param name="extFields"></param>
    ''' <param name="ctrl">
    ''' Control should be used to inisialize FindForm for correct MailMergeDialog initialization
    ''' </param>
    ''' <remarks>
    ''' extFields can be Nothing. In this case contact detail fields from GlobalCache will be used
    ''' </remarks>
    Public Shared Sub ActOn(ByVal tasks As IEnumerable(Of BusinessLayer.ITaskData), ByVal contactList As IEnumerable(Of BusinessLayer.IContactInfo), ByVal extFields As IEnumerable(Of BusinessLayer.ILegacyFieldInfo), ctrl As System.Windows.Forms.Control)

        ' Without explicit fields, the contact detail fields from the cache serve as merge fields.
        If extFields Is Nothing Then
            extFields = GlobalCache.Instance.GetContactDetailFieldList.Cast(Of ILegacyFieldInfo)
        End If

        Using dlg As New MailMergeDialog
            dlg.InitAddress()
            Dim doc = New MailMerge()
            doc.Init(tasks, contactList, extFields)
            dlg._mergeObject = doc
            If dlg.ShowDialog(ctrl.FindForm()) = System.Windows.Forms.DialogResult.OK Then
                Dim args = dlg.MailMergeArguments
                ' The file name is empty only when the placeholder "Default" entry, whose value is
                ' "", was chosen; a new default.doc is then created in the templates folder.
                If String.IsNullOrEmpty(args.FileName) Then
                    Dim newFilePath = Path.Combine(WellaBexApp.GetMergeTemplatesFolder(), "default.doc")
                    args.FileName = newFilePath
                    doc.CreateAndOpenNewMailMergeTemplate(args)
                Else
                    doc.OpenMailMergeTemplate(args)
                End If
            End If
        End Using


    End Sub


    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LoadTemplates()
    End Sub

    Private Sub LoadTemplates()
        ' The folder is created on first use, so GetFiles below does not fail on a missing
        ' directory.
        Dim templateFolder = New DirectoryInfo(WellaBexApp.GetMergeTemplatesFolder)
        If Not templateFolder.Exists Then
            templateFolder.Create()
            templateFolder.Refresh()
        End If

        txtTemplateName.Items.Clear()

        ' The pattern matches .doc, .docx and .docm; each entry shows the bare name and holds the
        ' full path as its value, e.g. "letter.docx" is listed as "letter".
        For Each file In templateFolder.GetFiles("*.doc*")
            Dim strName = file.Name.Substring(0, file.Name.Length - file.Extension.Length)
            If Not String.IsNullOrEmpty(strName) Then
                If strName.StartsWith("~") Then
                    ' in this case this is a microsoft word temp file. Skip it.
                    Continue For
                End If
                Dim newItem = txtTemplateName.Items.Add(strName, file.FullName)
            End If
        Next

        ' When no templates are found, a placeholder with an empty value is added, so
        ' SelectedIndex = 0 below always has an item to select.
        If txtTemplateName.Items.Count > 0 Then
            txtTemplateName.Items.Sort()
        Else
            txtTemplateName.Items.Add("Default", "")
        End If

        txtTemplateName.SelectedIndex = 0

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If String.IsNullOrEmpty(txtTemplateName.Text) Then
            ErrorProvider1.SetError(txtTemplateName, "Template name cannot be empty.")
            ' Resetting DialogResult keeps the modal form open so the user can correct the name.
            Me.DialogResult = Nothing
            Return
        End If
        ErrorProvider1.SetError(txtTemplateName, "")
    End Sub

    Public ReadOnly Property MailMergeArguments() As LegacyCOM.MailMergeArguments
        Get
            Dim strFile = New LegacyCOM.MailMergeArguments
            If txtTemplateName.SelectedValue IsNot Nothing Then
                strFile.FileName = txtTemplateName.SelectedValue.ToString
            End If
            ' Only a real address type, at index 1 or above, is passed on.
            If cmbDefaultAddress.SelectedIndex > 0 Then
                strFile.AddressTypeID = CType(cmbDefaultAddress.SelectedValue, Guid)
            End If
            Return strFile
        End Get
    End Property

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenMergeTemplateDialog()
            dlg.cbForm = Me
            Dim result = dlg.ShowDialog(Me)
            If result = System.Windows.Forms.DialogResult.OK Then
                ' The list is reloaded first so a template just added through browsing can be
                ' selected by its full path.
                LoadTemplates()
                Dim strFileName = dlg.SelectedFileName
                If Not String.IsNullOrEmpty(strFileName) Then
                    txtTemplateName.SelectedValue = strFileName
                End If
            End If
        End Using
    End Sub

End Class
