' Builds a read-only Jet OLE DB connection string for a dBase IV folder from the user's text
' boxes, lets the user pick that folder through a file dialog, and test-opens the connection.
' GetConnectionString joins provider, data source and credential parts in that order, and yields
' an empty string when no folder is entered.
Imports System.Data.OleDb
Imports System.IO

Public Class DbfFileConnectionControl
    Private Function GetSecurity() As String
        If String.IsNullOrEmpty(txtPassword.Text) Then
            Return String.Format("User ID={0};", txtUserName.Text)
        End If
        ' Quotes the password and doubles any embedded quote so it stays one value, e.g. ab"c
        ' becomes "ab""c".
        Return String.Format("User ID={0};Password=""{1}"";", txtUserName.Text, txtPassword.Text.Replace("""", """"""))

    End Function
    Private Function GetDataBase() As String
        If String.IsNullOrEmpty(txtDatabaseFileName.Text) Then Return ""
        Return String.Format("Data Source={0};", txtDatabaseFileName.Text)
    End Function
    Private Function GetServer() As String
        ' Mode=Read opens the data read-only.
        Return String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Mode=Read;Extended Properties=dBase IV;Persist Security Info=False;")
    End Function
    Public Function GetConnectionString() As String
        ' With no folder entered, the test connection gets an empty string, Open fails, and the
        ' error message is shown.
        If String.IsNullOrEmpty(txtDatabaseFileName.Text) Then Return ""
        Return GetServer() & GetDataBase() & GetSecurity()
    End Function

    Private Sub btnTestConnection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        Dim oleConnectionString As String = GetConnectionString()
        Dim myConnection As New OleDbConnection(oleConnectionString)
        Try
            myConnection.Open()
            WellaBexApp.Show(Me.FindForm(), "Test connection succeeded.", _
                                WellaBexApp.MessageCaption, MessageBoxButtons.OK, _
                                MessageBoxIcon.Asterisk)
        Catch ex As Exception
            WellaBexApp.Show(Me.FindForm(), ex.Message, _
                                WellaBexApp.MessageCaption, MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
        Finally
            myConnection.Close()
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim selectedFile As String
        Dim inputFile As FileInfo
        Dim folderDialog As New OpenFileDialog()
        folderDialog.Filter = "Access Database (*.dbf)|*.dbf"

        If folderDialog.ShowDialog(Me.FindForm()) = DialogResult.OK Then
            selectedFile = folderDialog.FileName
            inputFile = New FileInfo(selectedFile)
            ' Keeps only the folder, since Jet's dBase driver treats a directory as the Data
            ' Source and each .dbf file in it as a table.
            txtDatabaseFileName.Text = inputFile.DirectoryName
        End If
    End Sub
End Class
