' Builds a SQL Server connection string from the server box, an optional database box and either
' integrated or SQL login credentials, and lets the user test it. The refresh button fills the
' server list from a network enumeration call. Opening the database drop-down connects to master
' and lists the databases found there. Each Get helper returns a fragment ending in ";", or an
' empty string. An empty server name makes both connection-string functions return empty.
Imports Janus.Windows.EditControls
#Region "Imports"
Imports System.Data.SqlClient
#End Region

Public Class SQLServerConnectionControl

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshServers()
    End Sub

    Private Sub RefreshServers()
        Try
            ' Any failure of the enumeration is swallowed, so the combo keeps whatever list it
            ' already had.
            Me.cbxServerName.DataSource = NetApi32.GetServerList(NetApi32.SV_101_TYPES.SV_TYPE_SQLSERVER)
        Catch
            'Do nothing, only API call to populate combo
        End Try
    End Sub

    Private Sub rbSSPI_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSSPI.CheckedChanged
        ' The credential fields are disabled under integrated security because GetSecurity ignores
        ' them in that case.
        If Me.rbSSPI.Checked Then
            Me.lblPassword.Enabled = False
            Me.lblUserName.Enabled = False
            Me.txtPassword.Enabled = False
            Me.txtUserName.Enabled = False
        Else
            Me.lblPassword.Enabled = True
            Me.lblUserName.Enabled = True
            Me.txtPassword.Enabled = True
            Me.txtUserName.Enabled = True
        End If
    End Sub

    Private Sub cbxDatabaseName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDatabaseName.DropDown
        Dim svrCn As String = GetServerConnectionString()
        If String.IsNullOrEmpty(svrCn) Then
            Me.cbxDatabaseName.DataSource = Nothing
            Exit Sub
        Else
            ' Listing connects to master, because the catalog the user picked may not exist yet.
            svrCn += "Initial Catalog=master;"
        End If

        Dim DBName As New List(Of String)
        Dim con As New SqlConnection(svrCn)
        Try
            con.Open()
            Dim cmd As New SqlCommand("SELECT Name FROM sys.databases", con)
            Dim dr As SqlDataReader = cmd.ExecuteReader
            While dr.Read = True
                DBName.Add(dr(0).ToString)
            End While
            dr.Close()
        Catch ex As Exception

        Finally
            con.Close()
        End Try

        Me.cbxDatabaseName.DataSource = DBName

    End Sub


    Private Function GetSecurity() As String
        If Me.rbSSPI.Checked Then
            Return "Integrated Security=True;"
        Else
            Dim builder As New SqlConnectionStringBuilder()
            builder.UserID = Me.txtUserName.Text
            builder.Password = Me.txtPassword.Text
            ' The builder escapes the values, so user "sa" with password "x" gives "User
            ' ID=sa;Password=x;".
            Return builder.ConnectionString & ";"
        End If
    End Function

    Private Function GetDataBase() As String
        If String.IsNullOrEmpty(Me.cbxDatabaseName.Text) Then
            Return ""
        Else
            Dim builder As New SqlConnectionStringBuilder()
            builder.InitialCatalog = Me.cbxDatabaseName.Text
            Return builder.ConnectionString & ";"
        End If
    End Function

    Private Function GetServer() As String
        If String.IsNullOrEmpty(Me.cbxServerName.Text) Then
            Return ""
        Else
            Dim builder As New SqlConnectionStringBuilder()
            builder.DataSource = Me.cbxServerName.Text
            Return builder.ConnectionString & ";"
        End If
    End Function

    Private Function GetServerConnectionString() As String
        If String.IsNullOrEmpty(Me.cbxServerName.Text) Then
            Return ""
        Else
            ' The database is left out here so the drop-down query can add its own Initial
            ' Catalog.
            Return GetServer() & GetSecurity()
        End If
    End Function

    Public Function GetConnectionString() As String
        If String.IsNullOrEmpty(Me.cbxServerName.Text) Then
            Return ""
        Else
            ' Server "srv", database "db" and integrated security give "Data Source=srv;Initial
            ' Catalog=db;Integrated Security=True;".
            Return GetServer() & GetDataBase() & GetSecurity()
        End If
    End Function

    Private Sub btnTestConnection_Click(sender As Object, e As EventArgs) Handles btnTestConnection.Click
        ' With no server the string is empty, so Open fails and its message is shown.
        Dim svrCn As String = GetConnectionString()
        Dim con As New SqlConnection(svrCn)
        Try
            con.Open()
            WellaBexApp.Show(Me, "Test connection succeeded.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            WellaBexApp.Show(Me, ex.Message, WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            con.Close()
        End Try
    End Sub
End Class
