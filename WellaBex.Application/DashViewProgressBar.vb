' Sets the progress bar's value from any thread. Calls made off the control's thread are
' re-invoked on it, and errors from disposal or assignment are swallowed.
Partial Public Class DashViewProgressBar

  Public Sub New()
    InitializeComponent()
  End Sub

  Public Sub SetProgress(ByVal value As Integer)
    If Not IsDisposed Then
      If InvokeRequired Then
        Try
          Invoke(New Action(Of Integer)(AddressOf SetProgress), value)
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
      Else
        Try
          prgPercentComplete.Value = value
        Catch
        End Try
      End If
    End If
  End Sub

End Class
