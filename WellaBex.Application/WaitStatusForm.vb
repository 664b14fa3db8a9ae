''' <summary>
''' Modal progress dialog that, while loaded, is registered as the ILongProcessIndicator service so
''' long-running work can report a marquee or a percentage with a caption. Interface calls from
''' other threads are marshalled with Invoke and ignored once the form is disposed. SetDelayShow
''' opens it off screen, and a one-shot timer then centers it over the given form.
''' </summary>
Public Class WaitStatusForm
    Implements ILongProcessIndicator

    Private serviceRegistration As IDisposable
    Private linkedCentralForm As Form

    Public Sub New()
        InitializeComponent()
        pbStatus.Maximum = 100
        pbStatus.Minimum = 0
        pbStatus.Value = 0
    End Sub

    ''' <summary>
    ''' Takes focus back whenever the form loses it.
    ''' </summary>
    Private Sub WaitStatusForm_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Me.Focus()
    End Sub

    Public Sub SetMarquee()
        pbStatus.Style = ProgressBarStyle.Marquee
        pbStatus.Value = 33
    End Sub

    Public Sub SetPercent(value As Integer, maxValue As Integer)
        pbStatus.Maximum = maxValue
        SetPercent(value)
    End Sub

    ''' <summary>
    ''' Clamps to the bar's range: with Maximum 100, 150 shows as 100 and -5 as 0. The overload
    ''' above sets Maximum before clamping.
    ''' </summary>
    Public Sub SetPercent(value As Integer)
        pbStatus.Style = ProgressBarStyle.Continuous
        If value > pbStatus.Maximum Then value = pbStatus.Maximum
        If value < pbStatus.Minimum Then value = pbStatus.Minimum
        pbStatus.Value = value
    End Sub

    Public Sub SetCaption(text As String)
        lblWait.Text = text
    End Sub

    ''' <summary>
    ''' Invoke blocks the worker thread until the UI thread has applied the update.
    ''' </summary>
    Private Sub SetMarqueeWithText(text As String) Implements ILongProcessIndicator.SetMarquee
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf SetMarqueeWithText), text)
            Return
        End If
        SetMarquee()
        SetCaption(text)
    End Sub

    Public Sub SetPercent(value As Integer, maxValue As Integer, text As String) Implements ILongProcessIndicator.SetPercent
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Integer, Integer, String)(AddressOf SetPercent), value, maxValue, text)
            Return
        End If
        SetPercent(value, maxValue)
        SetCaption(text)
    End Sub

    Private Sub WaitStatusForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If serviceRegistration Is Nothing Then
            ' Registers only once per form; disposing the registration in FormClosed withdraws it.
            serviceRegistration = GCF.ServiceMap.SetContextParameter(Of ILongProcessIndicator)(Me, True)
        End If
    End Sub

    Private Sub WaitStatusForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If serviceRegistration IsNot Nothing Then
            serviceRegistration.Dispose()
            serviceRegistration = Nothing
        End If
    End Sub

    Private Sub TimerReposition_Tick(sender As Object, e As EventArgs) Handles TimerReposition.Tick
        TimerReposition.Enabled = False
        If linkedCentralForm IsNot Nothing AndAlso Not Me.IsDisposed Then
            WellaBexApp.CenterFormTo(Me, linkedCentralForm)
        End If
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the form closes; the off-screen location hides the form until the
    ''' timer's first tick centers it.
    ''' </summary>
    Public Sub SetDelayShow(centralForm As Form)
        linkedCentralForm = centralForm
        Me.Location = New Point(-10000, -10000)
        TimerReposition.Enabled = True
        ShowDialog(centralForm)
    End Sub

End Class
