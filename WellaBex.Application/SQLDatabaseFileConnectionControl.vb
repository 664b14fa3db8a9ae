' Builds a SQL Server Express connection string that attaches a local .mdf file, using either
' Windows integrated security or a user name and password. The string is put together from server,
' database and security fragments. GetConnectionString returns an empty string until a file is
' named. The test button opens a connection with that string and reports success or the exception
' message.
Imports System.Data.SqlClient

Public Class SQLDatabaseFileConnectionControl

    ''' <summary>
    ''' The user name and password controls are enabled only while integrated security is not
    ''' chosen.
    ''' </summary>
    Private Sub rbSSPI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSSPI.CheckedChanged
        If rbSSPI.Checked Then
            lblPassword.Enabled = False
            lblUserName.Enabled = False
            txtPassword.Enabled = False
            txtUserName.Enabled = False
        Else
            lblPassword.Enabled = True
            lblUserName.Enabled = True
            txtPassword.Enabled = True
            txtUserName.Enabled = True
        End If
    End Sub

    Private Function GetSecurity() As String
        If (rbSSPI.Checked) Then
            Return "Integrated Security=True;User Instance=True"
        Else
            ' Double quotes in the password are doubled so it stays inside its quoted field; for
            ' example, a"b becomes "a""b".
            Return String.Format("User ID={0};Password=""{1}"";Persist Security Info=true" & _
                                 ";User Instance=True", txtUserName.Text, txtPassword.Text.Replace("""", """"""))
        End If
    End Function

    Private Function GetDataBase() As String
        If String.IsNullOrEmpty(txtDatabaseFileName.Text) Then Return ""
        Return String.Format("AttachDbFilename=""{0}"";", txtDatabaseFileName.Text)
    End Function

    Private Function GetServer() As String
        Return "Data Source=.\SQLEXPRESS;"
    End Function

    Private Function GetServerConnectionString() As String
        Return GetServer() & GetSecurity()
    End Function
    Public Function GetConnectionString() As String
        ' With no file named, the attach clause would be missing, so an empty string is returned
        ' instead.
        If String.IsNullOrEmpty(txtDatabaseFileName.Text) Then
            Return ""
        End If
        Return GetServer() & GetDataBase() & GetSecurity()
    End Function

    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        Dim conn As SqlConnection
        Dim szConnection As String

        szConnection = GetConnectionString()
        conn = New SqlConnection(szConnection)
        Try
            conn.Open()
            WellaBexApp.Show(Me.FindForm, "Test connection succeeded.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            WellaBexApp.Show(Me.FindForm, ex.Message, WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close runs whether or not Open succeeded.
            conn.Close()
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dlg As New OpenFileDialog
        ' The dialog lists only .mdf files.
        dlg.Filter = "SQL Database (*.mdf)|*.mdf"

        If dlg.ShowDialog(me.FindForm) = System.Windows.Forms.DialogResult.OK Then
            txtDatabaseFileName.Text = dlg.FileName
        End If
    End Sub
End Class
