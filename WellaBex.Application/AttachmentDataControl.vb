' Lets the user pick a file to attach and check the chosen path. The Browse button opens a
' single-file dialog and puts the chosen path in the path box. If the title box is empty, it fills
' the title with the file name without its extension. Each value is pushed into any bound data
' source at once. EnableChangePath turns the path controls on or off, and ValidatePath checks the
' path only while path editing is enabled.
Imports System.IO

Public Class AttachmentDataControl

    Private Sub MainDataControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Starts in My Documents and shows all files; RestoreDirectory puts the process's current
    ''' directory back after the dialog closes.
    ''' </summary>
    Public Shared Function CreateOpenFileDialog() As OpenFileDialog
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog

        openFileDialog1.InitialDirectory = FileServices.MyDocumentsFolderPath
        openFileDialog1.Filter = "All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True

        Return openFileDialog1
    End Function

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The Using block disposes the dialog when the handler ends, even if the user cancels.
        Using openFileDialog1 As OpenFileDialog = CreateOpenFileDialog()
            openFileDialog1.Multiselect = False
            If openFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Me.txtPath.Text = openFileDialog1.FileName

                Try
                    ' WriteValue sends the text to the bound source now rather than waiting for
                    ' the box to validate; any error is ignored, so the box keeps the path either
                    ' way.
                    Dim b As Binding = Me.txtPath.DataBindings("Text")
                    If (Not (b) Is Nothing) Then
                        b.WriteValue()
                    End If
                Catch
                End Try

                If String.IsNullOrEmpty(Me.txtTitle.Text) Then
                    ' A title the user already typed is kept; for example, a chosen file
                    ' report.pdf gives the title report.
                    Me.txtTitle.Text = System.IO.Path.GetFileNameWithoutExtension(Me.txtPath.Text)
                    Try
                        Dim b As Binding = Me.txtTitle.DataBindings("Text")
                        If (Not (b) Is Nothing) Then
                            b.WriteValue()
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
        End Using
    End Sub

    Private _enableChangePath As Boolean
    Public Property EnableChangePath() As Boolean
        Get
            Return _enableChangePath
        End Get
        Set(ByVal value As Boolean)
            _enableChangePath = value
            ' The property is read back after the field is stored, so the three controls match the
            ' new value.
            txtPath.Enabled = EnableChangePath
            btnBrowse.Enabled = EnableChangePath
            lblPath.Enabled = EnableChangePath
        End Set
    End Property


    Public Function ValidatePath() As Boolean
        ' When path editing is off, the path is not checked and is accepted.
        If Not EnableChangePath Then
            Return True
        End If

        If String.IsNullOrEmpty(txtPath.Text) Then
            WellaBexApp.Show(Me, "Select file", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' An exception from the existence check is logged and counts as an invalid path.
        Try
            If Not IO.File.Exists(txtPath.Text) Then
                WellaBexApp.Show(Me, "File does not exist", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Return True
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
            Return False
        End Try
    End Function

End Class
