Imports System.IO

''' <summary>
''' Messages to the user: message boxes with the program's caption and owner, exceptions,
''' notifications and the standard questions.
''' </summary>
Partial Public Class WellaBexApp

    Public Const DeleteQuestion As String = "Are you sure you want to delete the selected item?"
    Public Const DeleteCollectionQuestion As String = "Are you sure you want to delete the selected items?"

    ''' <summary>
    ''' Run before each message box is shown (e.g. to bring forward the page the message is about).
    ''' </summary>
    Public Shared Property OnBeforeShowAction As Action

#Region "Show"

    Public Shared Function Show(ByVal text As String) As DialogResult
        Return ShowCore(Nothing, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal caption As String) As DialogResult
        Return ShowCore(Nothing, text, caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult
        Return ShowCore(Nothing, text, caption, buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return ShowCore(Nothing, text, caption, buttons, icon, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return ShowCore(Nothing, text, caption, buttons, icon, defaultButton)
    End Function

    ''' <summary>
    ''' The technical information follows the text, when there is any.
    ''' </summary>
    Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal technicalInfo As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return ShowCore(Nothing, WithTechnicalInfo(text, technicalInfo), caption, buttons, icon, defaultButton)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal icon As MessageBoxIcon) As DialogResult
        Return ShowCore(Nothing, text, Nothing, MessageBoxButtons.OK, icon, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return ShowCore(Nothing, text, Nothing, buttons, icon, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return ShowCore(Nothing, text, Nothing, buttons, icon, defaultButton)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String) As DialogResult
        Return ShowCore(owner, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String) As DialogResult
        Return ShowCore(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons) As DialogResult
        Return ShowCore(owner, text, caption, buttons, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return ShowCore(owner, text, caption, buttons, icon, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return ShowCore(owner, text, caption, buttons, icon, defaultButton)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return ShowCore(owner, text, Nothing, buttons, icon, MessageBoxDefaultButton.Button1)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return ShowCore(owner, text, Nothing, buttons, icon, defaultButton)
    End Function

    ''' <summary>
    ''' An empty caption becomes MessageCaption; without an owner the main form is the owner while
    ''' it is shown. Called from another thread than the owner's, the box is shown on the owner's
    ''' thread. A visible splash screen is hidden first so it does not cover the box.
    ''' </summary>
    Private Shared Function ShowCore(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String,
                                     ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon,
                                     ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        If String.IsNullOrEmpty(caption) Then caption = MessageCaption
        If owner Is Nothing AndAlso _mainForm IsNot Nothing AndAlso Not _mainForm.IsDisposed AndAlso _mainForm.Visible Then
            owner = _mainForm
        End If

        Dim ownerControl As Control = TryCast(owner, Control)
        If ownerControl IsNot Nothing AndAlso ownerControl.IsDisposed Then
            owner = Nothing
            ownerControl = Nothing
        End If
        If ownerControl IsNot Nothing AndAlso ownerControl.InvokeRequired Then
            Return CType(ownerControl.Invoke(New Func(Of DialogResult)(
                Function() ShowCore(owner, text, caption, buttons, icon, defaultButton))), DialogResult)
        End If

        Dim beforeShow As Action = OnBeforeShowAction
        If beforeShow IsNot Nothing Then beforeShow.Invoke()
        Dim splashForm As SplashScreen = splash
        If splashForm IsNot Nothing AndAlso Not splashForm.IsDisposed AndAlso splashForm.Visible AndAlso Not splashForm.InvokeRequired Then
            splashForm.Hide()
        End If

        Return MessageBox.Show(owner, text, caption, buttons, icon, defaultButton)
    End Function

    Private Shared Function WithTechnicalInfo(ByVal text As String, ByVal technicalInfo As String) As String
        If String.IsNullOrEmpty(technicalInfo) OrElse technicalInfo = text Then Return text
        Return text & Environment.NewLine & Environment.NewLine & "Technical information: " & technicalInfo
    End Function

    Public Shared Sub ShowError(ByVal text As String)
        ShowCore(Nothing, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowError(ByVal owner As IWin32Window, ByVal text As String)
        ShowCore(owner, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowWarning(ByVal text As String)
        ShowCore(Nothing, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowInfo(ByVal text As String)
        ShowCore(Nothing, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowInfo(ByVal owner As IWin32Window, ByVal text As String)
        ShowCore(owner, text, Nothing, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowErrorWithTechnicalInfo(ByVal message As String, ByVal technicalInfo As String)
        ShowCore(Nothing, WithTechnicalInfo(message, technicalInfo), Nothing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowErrorWithTechnicalInfo(ByVal owner As IWin32Window, ByVal message As String, ByVal technicalInfo As String)
        ShowCore(owner, WithTechnicalInfo(message, technicalInfo), Nothing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowErrorWithTechnicalInfo(ByVal message As String, ByVal caption As String, ByVal technicalInfo As String)
        ShowCore(Nothing, WithTechnicalInfo(message, technicalInfo), caption, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>
    ''' The exception is logged; its messages (inner ones included) are the technical information.
    ''' </summary>
    Public Shared Sub ShowErrorWithTechnicalInfo(ByVal message As String, ByVal ex As Exception)
        GCF.LogService.Log(ex, message)
        ShowCore(Nothing, WithTechnicalInfo(message, GetExceptionMessage(ex, True)), Nothing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

#End Region

#Region "Exceptions"

    ''' <summary>
    ''' The message of an exception as it is put to the user; with withDetails the messages of the
    ''' inner exceptions and the technical data follow, each once. Empty for exceptions that end
    ''' work on purpose (cancellation, thread abort), which are not shown.
    ''' </summary>
    Public Shared Function GetExceptionMessage(ByVal ex As Exception, ByVal withDetails As Boolean,
                                               Optional ByVal context As ExceptionContext = ExceptionContext.UserMessage) As String
        If ex Is Nothing Then Return ""
        If TypeOf ex Is Threading.ThreadAbortException OrElse TypeOf ex Is OperationCanceledException Then Return ""
        Dim message As String = GCF.LogService.GetExceptionMessage(ex, context)
        If message Is Nothing Then message = ""
        If withDetails Then
            Dim parts As New List(Of String)
            Dim current As Exception = ex
            While current IsNot Nothing
                Dim notify As NotifyUserException = TryCast(current, NotifyUserException)
                If notify IsNot Nothing Then parts.Add(notify.TechnicalData)
                If current IsNot ex Then parts.Add(current.Message)
                current = current.InnerException
            End While
            For Each part As String In parts
                If Not String.IsNullOrEmpty(part) AndAlso Not message.Contains(part) Then
                    message &= Environment.NewLine & part
                End If
            Next
        End If
        Return message
    End Function

    ''' <summary>
    ''' Logs the exception and shows its message; a NotifyUserException (a message meant for the
    ''' user) as a warning, other exceptions as errors.
    ''' </summary>
    Public Shared Sub ShowEx(ByVal ex As Exception)
        If ex Is Nothing Then Return
        GCF.LogService.Log(ex, "")
        Dim message As String = GetExceptionMessage(ex, True)
        If String.IsNullOrEmpty(message) Then Return
        Dim icon As MessageBoxIcon = If(TypeOf ex Is NotifyUserException, MessageBoxIcon.Warning, MessageBoxIcon.Error)
        ShowCore(Nothing, message, Nothing, MessageBoxButtons.OK, icon, MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>
    ''' A failure to write a file the user chose: file system errors get a message naming the file.
    ''' </summary>
    Public Shared Sub ShowExOnSave(ByVal ex As Exception, ByVal filePath As String)
        If TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException Then
            ShowEx(New NotifyUserException("Unable to save the file. Please check that you have permissions on the folder and that the file is not in use." _
                                           & Environment.NewLine & Environment.NewLine & filePath, ex))
        Else
            ShowEx(ex)
        End If
    End Sub

    ''' <summary>
    ''' Logs the exception and shows it as a notification of the main form (no modal box, any
    ''' thread); status is the title, e.g. what failed.
    ''' </summary>
    Public Shared Sub NotifyError(ByVal ex As Exception, ByVal status As String)
        If ex Is Nothing Then Return
        GCF.LogService.Log(ex, status)
        Dim message As String = GetExceptionMessage(ex, True)
        Dim form As MainForm = _mainForm
        If String.IsNullOrEmpty(message) OrElse form Is Nothing OrElse form.IsDisposed OrElse Not form.IsHandleCreated Then Return
        Dim title As String = If(String.IsNullOrEmpty(status), MessageCaption, status)
        If form.InvokeRequired Then
            form.BeginInvoke(New Action(Of String, String, MessageBoxIcon)(AddressOf form.ShowNotification), title, message, MessageBoxIcon.Error)
        Else
            form.ShowNotification(title, message, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Centers the form over the owner (the main form when owner is Nothing), kept inside the
    ''' owner's screen; the caller sets StartPosition Manual.
    ''' </summary>
    Public Shared Sub CenterFormTo(ByVal form As Form, ByVal owner As Form)
        If form Is Nothing Then Return
        If owner Is Nothing OrElse owner.IsDisposed Then owner = _mainForm
        Dim area As Rectangle
        Dim bounds As Rectangle
        If owner IsNot Nothing AndAlso Not owner.IsDisposed AndAlso owner.WindowState <> FormWindowState.Minimized Then
            bounds = owner.Bounds
            area = Screen.FromControl(owner).WorkingArea
        Else
            area = Screen.PrimaryScreen.WorkingArea
            bounds = area
        End If
        Dim x As Integer = bounds.Left + (bounds.Width - form.Width) \ 2
        Dim y As Integer = bounds.Top + (bounds.Height - form.Height) \ 2
        x = Math.Max(area.Left, Math.Min(x, area.Right - form.Width))
        y = Math.Max(area.Top, Math.Min(y, area.Bottom - form.Height))
        form.Location = New Point(x, y)
    End Sub

End Class
