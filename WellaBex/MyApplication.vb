' Ties the Visual Basic application framework events to WellaBex startup, error reporting and
' shutdown. OnCreateMainForm calls CreateMainForm, which picks PE or TE mode from the assembly
' product name, asks WellaBexApp.Initialize for the main form, and starts the client configuration
' tool if MainForm is still unset. Unhandled exceptions are logged and shown in ErrorForm, and the
' application keeps running. On shutdown, plugins are notified first, then trace output is flushed
' and the listeners are closed.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports WellaBex.GCF
Imports WellaBex.Plugins

Namespace My
Partial Class MyApplication

    Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
        ' Raise plugin event
        For Each plugin As IWellaBexPlugin In ServiceMap.GetService(Of IPluginManager).GetPlugins
            ' Each plugin call is wrapped on its own, so a failing plugin is logged and the
            ' remaining plugins are still notified.
            Try
                plugin.OnClarityShutdown()
            Catch ex As Exception
                LogService.Log(ex, "OnClarityShutDown")
            End Try
        Next

        Trace.Flush()
        For i As Integer = 0 To Trace.Listeners.Count - 1
            ' Errors from one listener are ignored, so every later listener is still flushed and
            ' closed.
            Try
                Trace.Listeners(i).Flush()
                Trace.Listeners(i).Close()
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Sub MyApplication_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
    End Sub


    Private Sub CreateMainForm()
        Try
            Dim ProductAttrs As Object() = Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(AssemblyProductAttribute), False)
            ' PE is the default whenever the product attribute is missing or doesn't match.
            Dim AppMode As WellaBexAppMode = WellaBexAppMode.PE
            ' Teacher mode only when the product name matches "Wellabex", optional whitespace,
            ' then "TE", in any case, e.g. "WellaBex TE". Because the pattern is unanchored,
            ' "WellabexTEST" also matches. A missing attribute means PE.
            If ProductAttrs.Count > 0 AndAlso Regex.IsMatch(DirectCast(ProductAttrs(0), AssemblyProductAttribute).Product, "Wellabex\s*TE", RegexOptions.IgnoreCase) Then
                AppMode = WellaBexAppMode.TE
            End If

            Dim frm = WellaBexApp.Initialize(AppMode)
            ' A Nothing result leaves MainForm unset, which leads to the configuration tool
            ' fallback below.
            If frm IsNot Nothing Then
                Me.MainForm = frm
            End If
        Catch ex As Exception
            Dim message As String = ex.Message
            Dim innerEx As Exception = ex.InnerException

            ' The loop walks the whole InnerException chain and adds one line per level with its
            ' full type name. For example, a wrapper exception around an IOException shows the
            ' wrapper's message followed by "System.IO.IOException: ...".
            While innerEx IsNot Nothing
                message &= Environment.NewLine & String.Format("{0}: {1}", innerEx.[GetType]().FullName, innerEx.Message)
                innerEx = innerEx.InnerException
            End While
            MessageBox.Show(message, "WellaBex", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' This is reached both when Initialize returned Nothing and when it threw. Failures to
        ' start the tool are ignored.
        If MainForm Is Nothing Then
            ' Couldn't start as students/teachers. Run 'WellaBex.ClientConfig'
            Try
                ' The tool's path is built from the application's base directory. Using disposes
                ' only the Process object, while the started tool keeps running.
                Using Process.Start(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, IO.Path.Combine("SupportTools", "WellaBex.ClientConfig.exe")))
                End Using
            Catch ex As Exception

            End Try
            Return

        End If

    End Sub
   
    Protected Overrides Sub OnCreateMainForm()
        ' The base implementation runs first, then the WellaBex form setup.
        MyBase.OnCreateMainForm()
        CreateMainForm()
    End Sub

    Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        e.BringToForeground = True

    End Sub

    Private Sub MyApplication_UnhandledException(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        Dim ex As Exception = e.Exception
        Try
            LogService.Log(ex, "Unhandled exception")
        Catch 
            ' Suppress exceptions occuring here
        End Try
        ' The application keeps running after the error is reported.
        e.ExitApplication = False
        Dim message As String = WellaBexApp.GetExceptionMessage(e.Exception, False)
        ' An empty message means the exception is only logged and nothing is shown to the user.
        If String.IsNullOrEmpty(message) Then
            Return
        End If

        Dim canceled As Boolean = False
        ' For COM errors the user is asked first, with No as the default button. Any answer other
        ' than Yes skips the error form.
        If TypeOf e.Exception Is System.Runtime.InteropServices.COMException Then
            If WellaBexApp.Show("A problem occurred while interacting with an external application. You may need to make sure that MS Office or other program you were working with is installed properly." & Environment.NewLine & Environment.NewLine & ". Do you want to send detailed report to developers?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                canceled = True
            End If
        End If

        If Not canceled Then
            Using f As New ErrorForm()
                f.ShowInfo(message, e.Exception)
                f.ShowDialog()
            End Using
        End If
    End Sub
   
End Class
End Namespace
