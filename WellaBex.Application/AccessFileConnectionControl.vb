' Builds an OLE DB connection string for a Jet (Access .mdb) file from the entered file name, user
' name and password, and lets the user browse for the file and test the connection.
' GetConnectionString joins the provider, data source and security fragments in that order. The
' test button opens a connection with that string and reports success or the error message through
' WellaBexApp.Show.
Imports System
Imports System.Data.OleDb

Public Class AccessFileConnectionControl

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1026:DefaultParametersShouldNotBeUsed")> _
    Private Function GetSecurity() As String
        If String.IsNullOrEmpty(txtPassword.Text) Then
            ' With no password, only the user ID is emitted and no Password key appears.
            Return String.Format("User ID={0};", txtUserName.Text)
        Else
            ' Quotes inside the password are doubled so the value stays within its quotes, e.g.
            ' ab"c becomes Password="ab""c";.
            Return String.Format("User ID={0};Password=""{1}"";", txtUserName.Text, txtPassword.Text.Replace("""", """"""))
        End If
    End Function

    Private Function GetDataBase() As String
        If String.IsNullOrEmpty(txtDatabaseFileName.Text) Then
            Return ""
        Else
            Return String.Format("Data Source={0};", txtDatabaseFileName.Text)
        End If
    End Function

    Private Function GetServer() As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;"
    End Function

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOvridableMethodsInConstructors")> _
    Public Function GetConnectionString() As String
        ' With no file chosen the result is an empty string, not a provider-only string.
        If String.IsNullOrEmpty(txtDatabaseFileName.Text) Then
            Return ""
        Else
            Return Me.GetServer & Me.GetDataBase & Me.GetSecurity
        End If
    End Function

    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        ' An empty string still constructs the connection; Open then throws, and the message is
        ' shown as an error.
        Dim s As String = GetConnectionString()
        Dim con As New OleDbConnection(s)
        Try
            con.Open()
            WellaBexApp.Show(Me.FindForm, "Test connection succeeded.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            WellaBexApp.Show(Me.FindForm, ex.Message, WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Close runs whether or not Open succeeded.
            con.Close()
        End Try


    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim dia As New OpenFileDialog
        dia.Filter = "Access Database (*.mdb)|*.mdb"
        If dia.ShowDialog(Me.FindForm) = DialogResult.OK Then
            txtDatabaseFileName.Text = dia.FileName
        End If
    End Sub

End Class
