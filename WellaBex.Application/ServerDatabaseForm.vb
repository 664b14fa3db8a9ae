' A dialog that collects server connection details (server, user name, password, database) and
' passes each property straight through to the embedded login control, which holds the actual
' values. Clicking OK runs the control's connection test, and the dialog closes with OK only when
' that test passes and the current local database reports itself valid. When the dialog is shown,
' it enables database name entry if no local database exists for the configured name. It then
' collapses or expands the server section and moves focus to match. A checkbox for rerunning
' upgrade scripts is offered only when Shift is held as the form loads.
Imports ALLALIO.ConfigManager
Imports ALLALIO.LogService
Imports WellaBex.BusinessLayer
Imports WellaBex.LocalDb

Public Class ServerDatabaseForm

    Friend modeOpen As Boolean

#Region "Constructor"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "Form stuff"

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The key state is read once at load, so pressing Shift after the form appears does not
        ' reveal the checkbox.
        chkRerunUpgradeScripts.Visible = ModifierKeys = Keys.Shift
    End Sub

    Public Property UserName() As String
        Get
            Return LoginControl.UserName
        End Get
        Set(ByVal value As String)
            LoginControl.UserName = value
        End Set
    End Property

    Public ReadOnly Property RerunUpgradeScripts() As Boolean
        Get
            Return chkRerunUpgradeScripts.Checked
        End Get
    End Property

    Public Property Password() As UserPassword
        Get
            Return LoginControl.Password
        End Get
        Set(ByVal value As UserPassword)
            LoginControl.Password = value
        End Set
    End Property

    Public Property Database() As String
        Get
            Return LoginControl.Database
        End Get
        Set(ByVal value As String)
            LoginControl.Database = value
        End Set
    End Property

    Public Property LocalDatabase() As DbName
        Get
            ' The getter resolves the local database from the name currently typed in the control,
            ' while the setter reinitialises the control from the given name.
            Return LoginControl.ResolveLocalDbFromName()
        End Get
        Set(ByVal value As DbName)
            LoginControl.Init(value)
        End Set
    End Property

    ''' <summary>
    ''' Copies only server, user and database; the password is left unchanged.
    ''' </summary>
    Public Sub SetLocalDatabase(ByVal db As LocalDatabase)
        Server = db.ServerDbInfo.Server
        UserName = db.ServerDbInfo.User
        Database = db.ServerDbInfo.Database
    End Sub

    Public Property Server() As String
        Get
            Return LoginControl.Server
        End Get
        Set(ByVal value As String)
            LoginControl.Server = value
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            Dim OK As Boolean = True
            ' The initial True is always overwritten by the test result.
            OK = LoginControl.TestConnection()

            If OK AndAlso WellaBex.LocalDb.LocalDatabase.Current.IsValid Then
                DialogResult = System.Windows.Forms.DialogResult.OK
                Close()
            Else
                ' None keeps the modal dialog open so the user can correct the input; an exception
                ' is shown and likewise leaves the dialog open.
                DialogResult = System.Windows.Forms.DialogResult.None
            End If
        Catch ex As Exception
            ShowEx(ex)
        End Try
    End Sub

    Private Sub LoginForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If (Not ConnectionManager.DbLoaderFactory.Exists(Settings.GetLocalDatabase.DbName)) Then
            LoginControl.txtDatabaseName.Enabled = True
            LoginControl.txtDatabaseName.Focus()
            LoginControl.txtLocalDatabaseName.Enabled = True
        End If

        'expand the server part
        'if there is no corresponding local database file 
        'or this is a new corresponding local database file.
        ' -> expand
        'else
        ' -> collapse
        Dim hasServer As Boolean = Not String.IsNullOrEmpty(Server) AndAlso Not String.IsNullOrEmpty(Database)
        Dim hasLocalDatabase As Boolean = Not String.IsNullOrEmpty(LoginControl.txtLocalDatabaseName.Text)
        ' When both server details and a local database name are present, the server part is
        ' collapsed. Otherwise it is expanded only if no local database exists for the typed name.
        ' In the remaining case, the control keeps its current state.
        If hasServer And hasLocalDatabase Then
            LoginControl.CollapseServer()
        ElseIf Not WellaBexApp.DbLoaderFactory.Exists(LoginControl.ResolveLocalDbFromName) Then
            LoginControl.ExpandServer()
        End If
        ' Collapsed means only credentials are needed, so focus goes to the user name when it is
        ' empty, otherwise to the password; expanded starts at the server name.
        If LoginControl.isCollapsed Then
            If String.IsNullOrEmpty(UserName) Then
                LoginControl.SetFocus(LoginControl.FocusMode.Username)
            Else
                LoginControl.SetFocus(LoginControl.FocusMode.Password)
            End If
        Else
            LoginControl.txtServerName.Focus()
        End If
    End Sub

    Private Sub LoginControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginControl.Load

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

End Class
