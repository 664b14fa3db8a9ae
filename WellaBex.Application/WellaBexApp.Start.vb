Imports System.IO
Imports System.Reflection
Imports System.ServiceModel
Imports WellaBex.BusinessLayer
Imports WellaBex.Plugins

''' <summary>
''' Start of the program (Initialize, called by the .exe), the objects it sets up (main form,
''' folders, database loader, updater, application service host) and the program's folders.
''' </summary>
Partial Public Class WellaBexApp

    ''' <summary>
    ''' Settings chapter of the main program: app.config key "WellaBex.TraceLevel" or
    ''' HKCU\Software\WellaBex\WellaBex\TraceLevel, and so on.
    ''' </summary>
    Private Const SettingsChapter As String = "WellaBex"

    Private Shared _mainForm As MainForm
    Private Shared _rootFolder As RootFolder
    Private Shared _mode As WellaBexAppMode
    Private Shared _updaterService As IUpdaterService
    Private Shared _appServiceHost As ServiceHost
    Private Shared _startUiCulture As Globalization.CultureInfo
    Private Shared _upgradedDatabase As String
    Private Shared _configDataSet As ConfigDataSet
    Private Shared _dictionaryManager As DictionaryManager

    ''' <summary>
    ''' Shown by Initialize; whoever shows the first usable screen closes it and sets it to Nothing.
    ''' </summary>
    Public Shared splash As SplashScreen

    ''' <summary>
    ''' Sets up the program and returns its main form (the caller makes it the application's
    ''' main form). Exceptions reach the caller, which then offers the configuration tool.
    ''' </summary>
    Public Shared Function Initialize(ByVal appMode As WellaBexAppMode) As MainForm
        _mode = appMode
        _startUiCulture = Threading.Thread.CurrentThread.CurrentUICulture

        ' The service map scans the program's WellaBex assemblies (loaded ones and those beside the
        ' program: database factories, plug-ins, ...), then the log opens.
        GCF.Initialize()
        GCF.LogService.Initialize(SettingsChapter)
        GCF.LogService.LogStartLine("{0} {1} starting, mode {2}", ApplicationTitle, CurrentVersionText, appMode)
        UpdateUiCulture()

        splash = New SplashScreen()
        splash.Show()
        splash.Update()

        ' The data layer asks the connection manager for the current user and connection; the
        ' loader factory for the databases folder comes from the registered IDbFactory.
        Global.WellaBex.DataLayer.DatabaseHelper.DbInfoProvider = ConnectionManager.Instance
        Dim loaderFactory As Global.WellaBex.DataLayer.IDbLoaderFactory = DbLoaderFactory
        If loaderFactory Is Nothing Then Throw New InvalidOperationException("No local database engine is available.")
        GCF.LogService.LogInformation("Database loader: {0}", loaderFactory.GetType().FullName)

        _mainForm = New MainForm()
        _mainForm.InitializeMainForm()
        AddHandler System.Windows.Forms.Application.ApplicationExit, AddressOf OnApplicationExit

        For Each plugin As IWellaBexPlugin In GCF.ServiceMap.GetService(Of IPluginManager)().GetPlugins()
            ' One failing plug-in neither stops the others nor the start.
            Try
                plugin.OnClarityStartup()
            Catch ex As Exception
                GCF.LogService.Log(ex, "OnClarityStartup")
            End Try
        Next

        ' With a usable local database the view is built now and the splash screen closes; without
        ' one the main form shows the log-on dialog when it is shown, and closes the splash after it.
        If ConnectionManager.IsConnection() Then
            Dim localDbInfo As Global.WellaBex.LocalDbInfo = ConnectionManager.GetLocalDatabaseSettings()
            If localDbInfo IsNot Nothing Then
                ConnectionManager.Instance.LocalDbInfo = localDbInfo
            End If
            _mainForm.FullUpdate(BusinessLayer.RefreshMode.LoginOnly, True)
            HostOpen()
            CloseSplash()
        End If

        Return _mainForm
    End Function

    Private Shared Sub CloseSplash()
        If splash IsNot Nothing Then
            splash.Close()
            splash.Dispose()
            splash = Nothing
        End If
    End Sub

    Private Shared Sub OnApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
        RemoveHandler System.Windows.Forms.Application.ApplicationExit, AddressOf OnApplicationExit
        CloseAppServiceHost()
    End Sub

    Public Shared ReadOnly Property MainForm As MainForm
        Get
            Return _mainForm
        End Get
    End Property

    ''' <summary>
    ''' The folder tree; built on first use, after Initialize has set the mode it depends on.
    ''' </summary>
    Public Shared ReadOnly Property RootFolder As RootFolder
        Get
            If _rootFolder Is Nothing Then
                _rootFolder = New RootFolder()
            End If
            Return _rootFolder
        End Get
    End Property

    Public Shared ReadOnly Property Mode As WellaBexAppMode
        Get
            Return _mode
        End Get
    End Property

    ''' <summary>
    ''' True from Initialize until the main form starts closing or is gone.
    ''' </summary>
    Public Shared ReadOnly Property IsRunning As Boolean
        Get
            Return _mainForm IsNot Nothing AndAlso Not _mainForm.IsDisposed AndAlso Not IsShuttingDown
        End Get
    End Property

    ''' <summary>
    ''' Set by the main form when it starts closing.
    ''' </summary>
    Public Shared Property IsShuttingDown As Boolean

    Public Shared ReadOnly Property IsSingleVersion As Boolean
        Get
            Return ConnectionManager.IsSingle
        End Get
    End Property

    ''' <summary>
    ''' Loader of the local databases in the databases folder (engine chosen by the registered
    ''' IDbFactory).
    ''' </summary>
    Public Shared ReadOnly Property DbLoaderFactory As Global.WellaBex.DataLayer.IDbLoaderFactory
        Get
            Return ConnectionManager.DbLoaderFactory
        End Get
    End Property

    ''' <summary>
    ''' ClickOnce when the program was deployed that way, else wyUpdate through the main form's
    ''' updater control.
    ''' </summary>
    Public Shared ReadOnly Property UpdaterService As IUpdaterService
        Get
            If _updaterService Is Nothing Then
                Dim clickOnce As ClickOnceUpdaterService = DeployedClickOnce()
                If clickOnce IsNot Nothing Then
                    _updaterService = clickOnce
                ElseIf _mainForm IsNot Nothing Then
                    _updaterService = New WyUpdater(_mainForm.automaticUpdater)
                Else
                    Throw New InvalidOperationException("The updater needs the main form.")
                End If
            End If
            Return _updaterService
        End Get
    End Property

    ''' <summary>
    ''' The ClickOnce service when the program was deployed by ClickOnce; Nothing otherwise, also
    ''' where the runtime has no ClickOnce (System.Deployment) at all, e.g. Mono.
    ''' </summary>
    Private Shared Function DeployedClickOnce() As ClickOnceUpdaterService
        Dim service As New ClickOnceUpdaterService()
        Try
            If service.IsDeployed Then Return service
        Catch ex As Exception
            GCF.LogService.LogVerbose("ClickOnce not available: {0}", ex.Message)
        End Try
        Return Nothing
    End Function

    Public Shared Function CreateServerManagerInitParameters(ByVal shortTimeout As Boolean) As ServiceManagerInitParameters
        Return ServiceManagerInitParameters.Create(shortTimeout)
    End Function

#Region "Program information"

    Private Shared ReadOnly Property ProgramAssembly As Assembly
        Get
            Dim entry As Assembly = Assembly.GetEntryAssembly()
            If entry Is Nothing Then entry = GetType(WellaBexApp).Assembly
            Return entry
        End Get
    End Property

    ''' <summary>
    ''' The product name of the program (AssemblyProduct), else "WellaBex".
    ''' </summary>
    Public Shared ReadOnly Property ApplicationTitle As String
        Get
            Dim attrs As Object() = ProgramAssembly.GetCustomAttributes(GetType(AssemblyProductAttribute), False)
            If attrs.Length > 0 Then
                Dim product As String = DirectCast(attrs(0), AssemblyProductAttribute).Product
                If Not String.IsNullOrEmpty(product) Then Return product
            End If
            Return "WellaBex"
        End Get
    End Property

    Public Shared ReadOnly Property MessageCaption As String
        Get
            Return ApplicationTitle
        End Get
    End Property

    ''' <summary>
    ''' The deployed (ClickOnce) version, else the program's assembly version; always with four
    ''' parts, e.g. 1.0 gives 1.0.0.0.
    ''' </summary>
    Public Shared ReadOnly Property CurrentVersion As Version
        Get
            Dim clickOnce As ClickOnceUpdaterService = DeployedClickOnce()
            Dim v As Version = If(clickOnce Is Nothing, Nothing, clickOnce.CurrentVersion)
            If v Is Nothing Then v = ProgramAssembly.GetName().Version
            Return New Version(v.Major, v.Minor, Math.Max(v.Build, 0), Math.Max(v.Revision, 0))
        End Get
    End Property

    Public Shared ReadOnly Property CurrentVersionText As String
        Get
            Return CurrentVersion.ToString()
        End Get
    End Property

#End Region

#Region "Database"

    ''' <summary>
    ''' Runs the engine's open-database scripts on the current local database, with script.sql's stored
    ''' procedures: once per database in a session, or again when forced.
    ''' </summary>
    Public Shared Sub UpgradeDatabase(ByVal force As Boolean)
        If Not ConnectionManager.IsConnection() Then Return
        Dim dbName As String = BusinessLayer.Settings.GetLocalDatabase().DbName.Name
        If Not force AndAlso String.Equals(dbName, _upgradedDatabase, StringComparison.OrdinalIgnoreCase) Then Return
        ConnectionManager.RunScriptsOnOpenDb(False, MainForm.ScriptProcedures())
        _upgradedDatabase = dbName
    End Sub

    ''' <summary>
    ''' Runs the engine's scripts for a database just created (the current one).
    ''' </summary>
    Public Shared Sub UpgradeDatabaseOnCreation()
        ConnectionManager.RunScriptsOnOpenDb(True, Nothing)
        _upgradedDatabase = BusinessLayer.Settings.GetLocalDatabase().DbName.Name
    End Sub

    ''' <summary>
    ''' Opens the application's WCF service (ClarityAppService) for other programs of the user's
    ''' session; a failure is logged and the program goes on without it.
    ''' </summary>
    Public Shared Sub HostOpen()
        CloseAppServiceHost()
        Try
            Dim host As ServiceHost = New ClarityAppService().CreateServiceHost(False)
            Dim ambient As System.Transactions.Transaction = System.Transactions.Transaction.Current
            Try
                host.Open()
            Finally
                ' Mono's transaction channel listener leaves its own transaction ambient on the opening thread, also
                ' when the opening fails (another program holds the address).
                If System.Transactions.Transaction.Current IsNot ambient Then System.Transactions.Transaction.Current = ambient
            End Try
            _appServiceHost = host
        Catch ex As Exception
            GCF.LogService.Log(ex, "Unable to open the application service")
        End Try
    End Sub

    Private Shared Sub CloseAppServiceHost()
        Dim host As ServiceHost = _appServiceHost
        _appServiceHost = Nothing
        If host Is Nothing Then Return
        Try
            host.Close()
        Catch ex As Exception
            host.Abort()
        End Try
    End Sub

#End Region

#Region "Folders and settings"

    ''' <summary>
    ''' Folder of the program's log files.
    ''' </summary>
    Public Shared ReadOnly Property LogPath As String
        Get
            Dim info As IApplicationInfo = Nothing
            GCF.GetService(Of IApplicationInfo)(info)
            Return info.MainLogFileFolder
        End Get
    End Property

    Public Shared Function GetLocalDatabasesFolder() As String
        Return BizUtils.RootDatabaseFolder
    End Function

    ''' <summary>
    ''' The user's folder for templates/reports of that name (under the WellaBex files folder).
    ''' With copyDefaults, a missing folder is first filled from the folder of the same name
    ''' beside the program, when the program ships one; the folder is not created otherwise.
    ''' </summary>
    Public Shared Function GetTemplatesFolder(ByVal folderName As String, ByVal copyDefaults As Boolean) As String
        Dim folder As String = Path.Combine(BizUtils.RootLocalFolder, folderName)
        If copyDefaults AndAlso Not Directory.Exists(folder) Then
            Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folderName)
            If Directory.Exists(shipped) Then
                CopyFolder(shipped, folder)
            End If
        End If
        Return folder
    End Function

    Private Shared Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each file As String In Directory.GetFiles(source)
            IO.File.Copy(file, Path.Combine(target, Path.GetFileName(file)), False)
        Next
        For Each subFolder As String In Directory.GetDirectories(source)
            CopyFolder(subFolder, Path.Combine(target, Path.GetFileName(subFolder)))
        Next
    End Sub

    Private Shared Function EnsureTemplatesFolder(ByVal folderName As String) As String
        Dim folder As String = GetTemplatesFolder(folderName, True)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Word mail merge templates; the folder always exists.
    ''' </summary>
    Public Shared Function GetMergeTemplatesFolder() As String
        Return EnsureTemplatesFolder("MergeTemplates")
    End Function

    ''' <summary>
    ''' HTML e-mail templates (the folder the e-mail form saves to); the folder always exists.
    ''' </summary>
    Public Shared Function GetHtmlTemplatesFolder() As String
        Return EnsureTemplatesFolder("HtmlTemplates")
    End Function

    ''' <summary>
    ''' Default grid layouts shipped with the program (Layouts folder beside it).
    ''' </summary>
    Public Shared Function GetLayoutPath(ByVal fileName As String) As String
        Return Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Layouts"), fileName)
    End Function

    Private Shared ReadOnly Property ConfigDataSetPath As String
        Get
            Return Path.Combine(BizUtils.LocalSettingsFolder, "ConfigDataSet.xml")
        End Get
    End Property

    ''' <summary>
    ''' The user's view configuration (folder views, visible columns, detail fields), read from
    ''' the settings folder on first use and written back by SaveAppSettings.
    ''' </summary>
    Public Shared ReadOnly Property ConfigDataSet As ConfigDataSet
        Get
            If _configDataSet Is Nothing Then
                Dim data As New ConfigDataSet()
                Dim file As String = ConfigDataSetPath
                If IO.File.Exists(file) Then
                    Try
                        data.ReadXml(file)
                    Catch ex As Exception
                        GCF.LogService.Log(ex, "Unable to read {0}", file)
                    End Try
                End If
                _configDataSet = data
            End If
            Return _configDataSet
        End Get
    End Property

    Public Shared Sub SaveAppSettings()
        If _configDataSet IsNot Nothing Then
            _configDataSet.WriteXml(ConfigDataSetPath)
        End If
    End Sub

    ''' <summary>
    ''' Applies the UI language chosen in the preferences; empty means the one the program
    ''' started with.
    ''' </summary>
    Public Shared Sub UpdateUiCulture()
        Dim cultureName As String = My.Settings.UiCulture
        Dim culture As Globalization.CultureInfo = _startUiCulture
        If Not String.IsNullOrEmpty(cultureName) Then
            Try
                culture = Globalization.CultureInfo.GetCultureInfo(cultureName)
            Catch ex As Globalization.CultureNotFoundException
                GCF.LogService.Log(ex, "UI culture {0}", cultureName)
            End Try
        End If
        If culture IsNot Nothing Then
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End If
    End Sub

    Public Shared ReadOnly Property DictionaryManager As DictionaryManager
        Get
            If _dictionaryManager Is Nothing Then
                _dictionaryManager = Global.WellaBex.Application.DictionaryManager.Create()
            End If
            Return _dictionaryManager
        End Get
    End Property

    Public Shared Sub OpenLink(ByVal link As String)
        Try
            System.Diagnostics.Process.Start(New ProcessStartInfo(link) With {.UseShellExecute = True})
        Catch ex As Exception
            ShowEx(New NotifyUserException(String.Format("Unable to open {0}", link), ex))
        End Try
    End Sub

#End Region

End Class
