' A dialog that previews a report and either saves it as a PDF or emails it as a PDF attachment to
' a contact. Init must run first: it stores the contact, quotation and report, derives the account
' folder name and a fallback report name, fills the email box, proposes a save path and renders a
' preview image. The save path text box is the shared state. GetInitialDirectory and GetFileName
' read it back, and the PDF button writes the file there. Emailing reuses the last exported PDF,
' or exports one to a temp folder, and may store the user's edited subject as a new mask in
' settings.
Imports DevExpress.XtraReports.UI
Imports WellaBex.BusinessLayer
Imports GCF
Imports GCF.ApplicationExtensions

Public Class QuotationReportExport 
    Private _report As XtraReport
    Private _accFolderName As String
    Private _contact As Contact
    Private _reportFileName As String
    Private _quote As Quotation

    ''' <summary>
    ''' Shared overload, separate from the parameterless instance GetFileName below; it calls
    ''' FileServices.GetValidFileName with '-' as the character argument.
    ''' </summary>
    Private Shared Function GetFileName(source As String) As String
        Return FileServices.GetValidFileName(source, "-"c)
    End Function

    Public Sub Init(contact As Contact, quote As Quotation, reportName As String, ByVal report As XtraReport)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)

        gbBackground.Visible = True
        _contact = contact
        _quote = quote

        ' An empty account folder name hides the subfolder checkbox, and GetInitialDirectory then
        ' skips all subfolder handling.
        _accFolderName = GetFileName(contact.AccName)
        If String.IsNullOrEmpty(reportName) Then
            _reportFileName = ""
        Else
            _reportFileName = GetFileName(reportName)
        End If
        ' Covers a reportName that becomes empty after cleaning, so BaseFileName has a non-empty
        ' fallback when the quotation has no number.
        If String.IsNullOrEmpty(_reportFileName) Then
            _reportFileName = "NewReport"
        End If
        chkAutoCreateSubfolders.Visible = Not String.IsNullOrEmpty(_accFolderName)
        _report = report
        Me.txtEmailAddress.Text = contact.Email
        CreateSaveFilePath()

        ' The stream is rewound to 0 so Image.FromStream reads from the start. The image is copied
        ' into a new Bitmap because an image loaded from a stream needs that stream to stay open;
        ' the copy lets both the stream and the temporary image be disposed.
        Using st As New IO.MemoryStream()
            _report.ExportToImage(st)
            st.Position = 0
            Using img As Image = Image.FromStream(st)
                PictureBox1.Image = New Bitmap(img)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The base folder is chosen in this order: the folder of the current save path, then the
    ''' PdfExportBaseFolder setting, then My Documents. The result is then adjusted for the account
    ''' subfolder. For example, with "Base\AccountA" and the box unchecked it returns "Base". With
    ''' "Base" and the box checked it returns "Base\AccountA".
    ''' </summary>
    Private Function GetInitialDirectory() As String
        Dim di As IO.DirectoryInfo = Nothing
        Try
            If Not String.IsNullOrEmpty(txtSavePath.Text) Then
                di = New IO.DirectoryInfo(IO.Path.GetDirectoryName(txtSavePath.Text))
            End If
        Catch
        End Try
        If di Is Nothing Then
            If Not String.IsNullOrEmpty(My.Settings.PdfExportBaseFolder) Then
                Try
                    di = New IO.DirectoryInfo(My.Settings.PdfExportBaseFolder)
                Catch ex As Exception
                    'do nothing - wrong custom directory.
                End Try
            End If
            If di Is Nothing Then
                di = New IO.DirectoryInfo(FileServices.MyDocumentsFolderPath)
            End If
        End If
        If Not String.IsNullOrEmpty(_accFolderName) Then
            If String.Equals(di.Name, _accFolderName) Then
                If Not chkAutoCreateSubfolders.Checked Then
                    Return di.Parent.FullName
                End If
            ElseIf chkAutoCreateSubfolders.Checked Then
                Return IO.Path.Combine(di.FullName, _accFolderName)
            End If
        End If
        Return di.FullName
    End Function

    ''' <summary>
    ''' If a save path is already typed, its file name is kept. Otherwise a name is built from the
    ''' account and the quote or report name.
    ''' </summary>
    Private Function GetFileName() As String
        Try
            If Not String.IsNullOrEmpty(txtSavePath.Text) Then
                Return IO.Path.GetFileName(txtSavePath.Text)
            End If
        Catch ex As Exception
            ' do nothing - default file name will be created
        End Try
        ' Uses the single-argument overload, unlike the shared GetFileName.
        Dim quoteNumber As String = FileServices.GetValidFileName(BaseFileName)
        ' _accFolderName is Nothing only before Init. A Nothing result makes CreateSaveFilePath
        ' leave the path untouched.
        If _accFolderName Is Nothing OrElse String.IsNullOrEmpty(quoteNumber) Then
            Return Nothing
        End If
        Dim dt As DateTime = DateTime.Now
        ' Gives "<account> <quote>  yyyy-MM-dd.pdf", with two spaces before the date; month 3 and
        ' day 5 become "03" and "05". Trim removes the leading space when the account name is
        ' empty.
        Return String.Format("{4} {0}  {1:0000}-{2:00}-{3:00}.pdf", _
                             quoteNumber,
                             dt.Year, dt.Month, dt.Day, _accFolderName).Trim()
    End Function

    ''' <summary>
    ''' Holds the quotation number, or the cleaned report name when there is none. It is used for
    ''' the default file name and as the {0} value of the email subject.
    ''' </summary>
    Private ReadOnly Property BaseFileName As String
        Get
            Dim res As String = Nothing
            If _quote IsNot Nothing Then
                res = _quote.QuoteNumber
            End If
            If String.IsNullOrEmpty(res) Then
                res = _reportFileName
            End If
            Return res
        End Get
    End Property

    ''' <summary>
    ''' The browse dialog is seeded from the current path. Cancelling leaves txtSavePath unchanged.
    ''' </summary>
    Private Sub UiButton1_Click(sender As System.Object, e As System.EventArgs) Handles UiButton1.Click
        Using UIUtils.ShowHourglass(Me)
            Try
                SaveFileDialog1.InitialDirectory = GetInitialDirectory()
                SaveFileDialog1.FileName = GetFileName()
                If SaveFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    Me.txtSavePath.Text = SaveFileDialog1.FileName
                End If

            Catch ex As System.Exception
                LogService.ShowEx(ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Called from Init and when the checkbox toggles. Because GetFileName reuses the existing file
    ''' name, toggling only moves the file into or out of the account subfolder.
    ''' </summary>
    Private Sub CreateSaveFilePath()
        Dim fn As String = GetFileName()
        If fn Is Nothing Then
            Return
        End If
        Dim di As String = GetInitialDirectory()
        If Not String.IsNullOrEmpty(di) Then
            Me.txtSavePath.Text = IO.Path.Combine(di, fn)
        End If
    End Sub

    Private Sub chkAutoCreateSubfolders_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoCreateSubfolders.CheckedChanged
        CreateSaveFilePath()
    End Sub

    ''' <summary>
    ''' The existing file is deleted first. The folder is created because the auto subfolder may not
    ''' exist yet.
    ''' </summary>
    Private Sub btnPDF_Click(sender As System.Object, e As System.EventArgs) Handles btnPDF.Click
        If String.IsNullOrEmpty(txtSavePath.Text) Then
            Return
        End If

        Using UIUtils.ShowHourglass(Me)
            Try
                Me.UseWaitCursor = True
                If IO.File.Exists(txtSavePath.Text) Then
                    IO.File.Delete(txtSavePath.Text)
                End If
                Dim folderPath = IO.Path.GetDirectoryName(txtSavePath.Text)
                If Not IO.Directory.Exists(folderPath) Then
                    IO.Directory.CreateDirectory(folderPath)
                End If
                _report.ExportToPdf(Me.txtSavePath.Text)
                ' Recorded so a later email attaches this file instead of exporting again.
                lastExportPath = Me.txtSavePath.Text
                WellaBexApp.MainForm.StartShellEx(Me.txtSavePath.Text)
                My.Settings.Save()

            Catch ex As System.Exception
                WellaBexApp.ShowExOnSave(ex, Me.txtSavePath.Text)
            End Try
        End Using
    End Sub

    Protected Overrides Sub OnClosed(e As EventArgs)
        MyBase.OnClosed(e)
        Try
        Catch
        End Try
    End Sub

    Private lastExportPath As String
    ''' <summary>
    ''' Set on the first email without a prior export. The folder is wiped and recreated only then,
    ''' once per dialog instance.
    ''' </summary>
    Private tempFolder As String
    ''' <summary>
    ''' Sends the PDF through the email service. needClose holds the result of DoShowAndSend and
    ''' decides whether the dialog closes afterwards.
    ''' </summary>
    Private Sub btnPrintReport_Click(sender As System.Object, e As System.EventArgs) Handles btnPrintReport.Click
        If String.IsNullOrEmpty(txtEmailAddress.Text) Then
            Return
        End If

        Dim needClose As Boolean

        Using UIUtils.ShowHourglass(Me)
            Try
                If String.IsNullOrEmpty(lastExportPath) Then
                    If String.IsNullOrEmpty(tempFolder) Then
                        tempFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), IO.Path.Combine("WellaBex", "Temp"))
                        Dim di = New IO.DirectoryInfo(tempFolder)
                        If di.Exists Then
                            di.Delete(True)
                        End If
                        di.Create()
                    End If
                    lastExportPath = IO.Path.Combine(tempFolder, GetFileName())
                    _report.ExportToPdf(lastExportPath)
                End If
                Using emailController As IEmailContactsController = ServiceMap.CreateService(Of IEmailContactsController)()
                    emailController.AddAttachment(lastExportPath)
                    Dim subject As String = Nothing
                    Dim fileName As String = Me.BaseFileName
                    Try
                        Dim tmpSubj As String = My.Settings.SendQuotationEmailSubjectMask
                        ' A custom mask is used only if it has {0} and the formatted text contains
                        ' the file name. Format errors from stray braces are caught.
                        If Not String.IsNullOrEmpty(tmpSubj) AndAlso tmpSubj.Contains("{0}") Then
                            Dim tmp As String = String.Format(tmpSubj, fileName)
                            If tmp.Contains(fileName) Then
                                subject = tmp
                            End If
                        End If
                    Catch ex As Exception
                        'do nothing, subject will be initialed with default value
                    End Try
                    If String.IsNullOrEmpty(subject) Then
                        subject = String.Format(My.Resources.ReportingResources.SendQuotationEmailSubjectMask, fileName)
                    End If
                    emailController.SubjectLine = subject
                    ' The edited address is written back into the contact object before it is
                    ' handed to the controller.
                    Me._contact.Email = txtEmailAddress.Text
                    emailController.Init({_contact})
                    needClose = emailController.DoShowAndSend(Me)
                    If needClose Then
                        Try
                            ' Turns the subject the user sent back into a mask. For example,
                            ' "Quote Q-17 attached" split on "Q-17" gives "Quote " and "
                            ' attached", which rejoin as "Quote {0} attached". Exactly one
                            ' occurrence of the name is required.
                            Dim parts As String() = emailController.SubjectLine.Split(New String() {fileName}, StringSplitOptions.None)
                            If parts.Length = 2 Then
                                Dim tmpSubject As String = String.Join("{0}", parts).Trim()
                                ' The mask is saved only if it differs from the stored one and
                                ' reformatting it reproduces the trimmed subject.
                                If tmpSubject <> My.Settings.SendQuotationEmailSubjectMask AndAlso String.Format(tmpSubject, fileName) = emailController.SubjectLine.Trim() Then
                                    My.Settings.SendQuotationEmailSubjectMask = tmpSubject
                                    My.Settings.Save()
                                End If
                            End If
                        Catch
                            'do nothing; it is not important stuff
                        End Try

                    End If
                End Using

                My.Settings.Save()
            Catch ex As System.Exception
                LogService.ShowEx(ex)
            End Try
        End Using
        'actions executes after using to ensure that temp files created by mail service are released
        If needClose Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the PDF button in step with the empty-path early return in btnPDF_Click.
    ''' </summary>
    Private Sub txtSavePath_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSavePath.TextChanged
        btnPDF.Enabled = Not String.IsNullOrEmpty(txtSavePath.Text)
    End Sub

    ''' <summary>
    ''' Keeps the email button in step with the empty-address early return in btnPrintReport_Click.
    ''' </summary>
    Private Sub txtEmailAddress_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtEmailAddress.TextChanged
        btnPrintReport.Enabled = Not String.IsNullOrEmpty(txtEmailAddress.Text)
    End Sub

End Class
