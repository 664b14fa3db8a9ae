''' <summary>
''' Lets the user attach an XML trace listener to the WCF diagnostics trace source at run time,
''' writing to a file chosen through a save dialog. On load, the trace source is reached by
''' reflection into the internal System.ServiceModel DiagnosticUtility type, and the tracing object
''' is cached in a shared field. If listeners are already attached, the configure panel stays
''' disabled and only Undo is offered. Undo closes and removes those listeners and re-enables the
''' panel. Confirming builds the listener, adds it to the source and closes the form with OK.
''' </summary>
Public Class frmConfigureWcfLogging

    Private Sub SaveFileDialog1_FileOk(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        Try
            ' Creating or truncating the file here shows the path is writable before it is
            ' accepted. On failure, cancelling the event keeps the dialog open so another path can
            ' be picked.
            System.IO.File.WriteAllText(SaveFileDialog1.FileName, "")
        Catch ex As Exception
            e.Cancel = True
            GCF.LogService.ShowEx(ex, "Unable to create log file", True)
        End Try
    End Sub

    Private Shared ReadOnly privateMember As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic
    Private Shared ReadOnly privateStaticMember As System.Reflection.BindingFlags = privateMember Or System.Reflection.BindingFlags.Static
    ''' <summary>
    ''' Holds the object returned by InitializeTracing and is shared by all instances of the form.
    ''' This means the Level is set and initialization is invoked only while it is still Nothing.
    ''' </summary>
    Private Shared diagTrace As Object

    Friend Shared Function DiscoverTraceSource() As System.Diagnostics.TraceSource
        Dim sourceType As System.Type = System.Type.GetType("System.ServiceModel.DiagnosticUtility, System.ServiceModel, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        If sourceType IsNot Nothing Then
            If diagTrace Is Nothing Then
                ' Level is raised to All before InitializeTracing, so the tracing set up by that
                ' call is not filtered by a lower level.
                sourceType.GetProperty("Level", privateStaticMember).SetValue(Nothing, System.Diagnostics.SourceLevels.All, Nothing)

                diagTrace = sourceType.GetMethod("InitializeTracing", privateStaticMember).Invoke(Nothing, Nothing)
            End If
            If diagTrace IsNot Nothing Then
                Dim diagTraceType As System.Type = diagTrace.GetType()
                If diagTraceType IsNot Nothing Then
                    Dim traceSourceProperty As System.Reflection.PropertyInfo = diagTraceType.GetProperty("TraceSource")
                    If traceSourceProperty IsNot Nothing Then
                        Dim traceSource As System.Diagnostics.TraceSource = traceSourceProperty.GetValue(diagTrace, Nothing)
                        Trace.AutoFlush = True
                        Return traceSource
                    End If
                End If
            End If
        End If
        ' Nothing is returned when the type cannot be loaded or a reflection step yields no
        ' object. OnLoad treats that as tracing being unavailable and closes the form.
        Return Nothing
    End Function

    Private _source As System.Diagnostics.TraceSource

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Try
            _source = DiscoverTraceSource()
            If _source Is Nothing Then
                WellaBexApp.Show("WCF tracing is disabled in application config file, because no trace source has been configured", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Close()
                Return
            End If

            _source.Attributes("propagateActivity") = "true"
            _source.Switch.ShouldTrace(System.Diagnostics.TraceEventType.Verbose Or System.Diagnostics.TraceEventType.Start)

            ' The tracing object is cached in a shared field, so listeners added by an earlier OK
            ' are still attached when the form is opened again.
            If _source.Listeners.Count > 0 Then
                btnUndo.Enabled = True
                pnlConfigure.Enabled = False 'disable the UI until the user clicks the Undo button
            Else
                btnUndo.Enabled = False
                pnlConfigure.Enabled = True
            End If
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
            Me.Close()
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        'Configure
        Try
            ' An empty path leaves the form open with nothing changed.
            If String.IsNullOrEmpty(txtFilePath.Text) Then Exit Sub

            ' The listener writes XML trace records to this path, and each entry carries the
            ' thread id and date-time.
            Dim listener As New System.Diagnostics.XmlWriterTraceListener(txtFilePath.Text)
            listener.TraceOutputOptions = TraceOptions.ThreadId Or _
                                            TraceOptions.DateTime
            _source.Attributes("propagateActivity") = "true"
            _source.Switch.ShouldTrace(System.Diagnostics.TraceEventType.Verbose Or System.Diagnostics.TraceEventType.Start)
            _source.Listeners.Add(listener)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "Configure WCF tracing", True)
        End Try
    End Sub

    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        ' Each listener is closed before the collection is cleared, so its output is flushed and
        ' its file released.
        For Each l As System.Diagnostics.TraceListener In _source.Listeners
            l.Close()
        Next
        _source.Listeners.Clear()
        btnUndo.Enabled = False
        pnlConfigure.Enabled = True
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If SaveFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            txtFilePath.Text = SaveFileDialog1.FileName
        End If
    End Sub
End Class
