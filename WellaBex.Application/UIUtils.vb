' Windows Forms helpers for disposing cleared command and control collections, detecting design
' mode, pausing repaint behind a wait cursor, and reading typed cell values from data rows.
' DisableRepaint drives repaint suspension: it records the control in the shared disabledControls
' list, takes the global hourglass and calls EnableRepaintApi. The wrapper it returns undoes those
' steps when disposed. A request for a control that is already suspended, or that sits under a
' suspended ancestor, returns Nothing instead. The row readers share one DataRowLogicBase per
' thread, which is rebound to the given row on each call.
Option Strict On
Option Explicit On
Imports WellaBex.IntegrationServices
Imports WellaBex.BusinessLayer.Services.Importing
Module UIUtils
    ''' <summary>
    ''' Clear the commands collections since commands are not automatically disposed.
    ''' </summary>
    ''' <remarks>Calling commands.Clear() does not dispose the commands (they are creating listener objects
    ''' that remain alive if the commands are not disposed).</remarks>
    Public Sub ClearCommands(ByVal commands As Janus.Windows.UI.CommandBars.UICommandCollection)
        ' Snapshot the disposable commands before Clear empties the collection, so they can still
        ' be disposed after removal.
        Dim c As IDisposable() = commands.OfType(Of IDisposable).ToArray()
        commands.Clear()
        For Each ctl As IDisposable In c
            ctl.Dispose()
        Next
    End Sub

    Private _isDevStudio As Boolean?
    Friend ReadOnly Property IsDevStudio() As Boolean
        Get
            ' The result is computed once and cached for the lifetime of the process.
            If _isDevStudio Is Nothing Then
                ' Design-time license mode counts as the designer; otherwise the current process
                ' name is compared with the literal "devenv".
                If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
                    _isDevStudio = True
                Else
                    Dim process As Process = System.Diagnostics.Process.GetCurrentProcess()
                    Try
                        _isDevStudio = process.ProcessName = "devenv"
                    Finally
                        If process IsNot Nothing Then
                            process.Dispose()
                        End If
                    End Try
                End If
            End If
            Return _isDevStudio.Value
        End Get
    End Property

    ''' <summary>
    ''' Clear the controls collection since controls are not automatically disposed.
    ''' </summary>
    ''' <remarks>Calling controls.Clear() does not dispose the controls (they are creating listener objects
    ''' that remain alive if the controls are not disposed).</remarks>
    Public Sub ClearControls(ByVal controls As Control.ControlCollection)
        ' Take a snapshot before clearing, because the collection is empty afterwards; each former
        ' child is disposed only after it has been detached.
        Dim c As IDisposable() = controls.OfType(Of IDisposable).ToArray()
        controls.Clear()
        For Each ctl As IDisposable In c
            ctl.Dispose()
        Next
    End Sub

    Public Function ReplaceControl(ByVal controls As Control.ControlCollection, ByVal control As Control) As Boolean
        ' Returns True only when the collection changed. If the control is already present, the
        ' existing children are left untouched.
        If Not controls.Contains(control) Then
            controls.Clear()
            controls.Add(control)
            Return True
        End If
        Return False
    End Function

    Public Sub CreateComponent(Of T As ComponentModel.Component)(ByRef components As ComponentModel.IContainer, ByRef component As T)
        ' A component that is already assigned is treated as a misuse, so each field is created at
        ' most once.
        If component IsNot Nothing Then
            Throw New InvalidOperationException
        Else
            component = GCF.ServiceMap.CreateService(Of T)()
            ' The container is created lazily. Adding the component to it means that disposing the
            ' container also disposes the component.
            If [components] Is Nothing Then
                [components] = New ComponentModel.Container
            End If
            [components].Add(component)
        End If
    End Sub

    Private disabledControls As New List(Of Control)
    Private Sub EnableRepaintApi(ByVal hControl As Control, ByVal enable As Boolean, ByVal doLayout As Boolean, ByVal callApi As Boolean)
        Try
            If Not enable Then
                If callApi Then
                    ' For a Form, the message is skipped when there is no splash and either no
                    ' main form exists or the main form is past its first load. Layout suspension
                    ' and the wait cursor still apply.
                    If TypeOf hControl Is Form AndAlso (WellaBexApp.splash Is Nothing AndAlso (WellaBexApp.MainForm Is Nothing OrElse Not WellaBexApp.MainForm.IsFirstLoad)) Then
                        GoTo exit_if
                    End If

                    If hControl.IsDisposed = False Then
                        ' Message 11 with wParam 0 is sent to the native handle; the enable branch
                        ' sends the same message with wParam 1.
                        SendMessage(hControl.Handle, 11, New IntPtr(0), IntPtr.Zero)
                    End If
exit_if:
                End If
                If doLayout Then
                    hControl.SuspendLayout()
                End If
                hControl.UseWaitCursor = True
            Else
                hControl.UseWaitCursor = False
                If doLayout Then
                    ' ResumeLayout(True) runs the layout that was deferred while suspended.
                    hControl.ResumeLayout(True)
                End If
                If callApi AndAlso hControl.IsDisposed = False Then
                    SendMessage(hControl.Handle, 11, New IntPtr(1), IntPtr.Zero)
                End If
                ' A failing Invalidate is logged once as a warning rather than aborting the
                ' re-enable.
                Try
                    hControl.Invalidate()
                Catch ex As Exception
                    GCF.LogService.LogWarningOnce(ex.ToString)
                End Try
            End If
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Public Function IsDesignMode(ByVal ctrl As Control) As Boolean
        ' Returns True when IsDevStudio is set or when any control up the parent chain has a site
        ' in design mode. For example, a child of a designer-hosted form is reported as design
        ' mode even if its own Site is Nothing.
        If IsDevStudio Then
            Return True
        End If
        If ctrl.Site IsNot Nothing AndAlso ctrl.Site.DesignMode Then
            Return True
        End If
        Dim pc As Control = ctrl.Parent
        If pc Is Nothing Then
            Return False
        Else
            Return IsDesignMode(pc)
        End If
    End Function

    Public Function DisableRepaint(ByVal hControl As Control) As IDisposable
        Return DisableRepaint(hControl, False, False)
    End Function


    Public Function IsDisabledRepaint(ByVal hControl As Control) As Boolean
        ' The check walks from the control up through its parents, so a control counts as
        ' suspended when it or any ancestor is in disabledControls.
        If disabledControls.Count > 0 Then
            Dim cp As Control = hControl
            While cp IsNot Nothing
                If disabledControls.Contains(cp) Then Return True
                cp = cp.Parent
            End While
        End If
        Return False
    End Function

    Public Function DisableRepaint(ByVal hControl As Control, ByVal disableControl As Boolean, ByVal doLayout As Boolean) As IDisposable
        Return DisableRepaint(hControl, disableControl, doLayout, True)
    End Function

    Public Function DisableRepaint(ByVal hControl As Control, ByVal disableControl As Boolean, ByVal doLayout As Boolean, ByVal useApi As Boolean) As IDisposable
        ' Returns Nothing when there is no native handle or when the control is already covered by
        ' a suspension. A Using block accepts Nothing and then skips Dispose.
        If Not hControl.IsHandleCreated Then Return Nothing
        If IsDisabledRepaint(hControl) Then Return Nothing
        Dim wrapper As New DisabledControlWrapper
        wrapper.ctrl = hControl
        If disableControl AndAlso hControl.Enabled Then
            ' Only a control that this call disabled is re-enabled later, so a control that was
            ' already disabled stays disabled.
            wrapper.ReenableControl = True
            hControl.Enabled = False
        End If
        wrapper.doLayout = doLayout
        wrapper.useApi = useApi
        ' This can be Nothing when another hourglass is already active; Dispose checks for that.
        wrapper.h = ShowHourglass()
        EnableRepaintApi(hControl, False, doLayout, useApi)
        disabledControls.Add(hControl)
        ' The wait cursor is set only over the default cursor, so any other cursor already in
        ' effect is not replaced.
        If Cursor.Current = Cursors.Default Then Cursor.Current = Cursors.WaitCursor
        Return wrapper
    End Function

    Private Class DisabledControlWrapper
        Implements IDisposable
        Public h As IDisposable
        Public ctrl As Control
        Public doLayout As Boolean
        Public useApi As Boolean
        Public ReenableControl As Boolean

        Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
            ' While an ancestor is still in disabledControls, this control's repaint, list entry,
            ' Enabled state and hourglass are all left as they are.
            Dim pp As Control = ctrl.Parent
            While pp IsNot Nothing
                If disabledControls.Contains(pp) Then
                    Return
                End If
                pp = pp.Parent
            End While
            EnableRepaintApi(ctrl, True, doLayout, useApi)
            disabledControls.Remove(ctrl)
            If ReenableControl Then
                ctrl.Enabled = True
            End If
            If h IsNot Nothing Then
                h.Dispose()
            End If
        End Sub
    End Class


    <Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessage", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> Private Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    Private Structure ControlHourglassHelper
        Implements IDisposable
        Private _control As Control
        Public Sub New(ByVal c As Control)
            ' The helper resets UseWaitCursor only if it was the one that set it, so nested uses
            ' do not clear an outer wait cursor early.
            If Not c.UseWaitCursor Then
                _control = c
                c.UseWaitCursor = True
            Else
                _control = Nothing
            End If
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            If _control IsNot Nothing Then
                _control.UseWaitCursor = False
            End If
        End Sub
    End Structure
    Private NotInheritable Class HourglassHelper
        Implements IDisposable
        ''' <summary>
        ''' Holds the single active global hourglass; it is cleared on Dispose only by the instance
        ''' that owns it.
        ''' </summary>
        Public Shared Property Instance() As HourglassHelper

        Public Sub New()
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Private Sub Dispose() Implements IDisposable.Dispose
            Cursor.Current = Cursors.Default
            If Instance Is Me Then Instance = Nothing
        End Sub
    End Class
    Public Function ShowHourglass(ByVal parentControl As Control) As IDisposable
        Return New ControlHourglassHelper(parentControl)
    End Function

    Public Function ShowHourglass() As IDisposable
        ' Only the first caller gets a disposable handle; nested callers get Nothing, so the
        ' cursor resets when the outermost handle is disposed.
        If HourglassHelper.Instance Is Nothing Then
            HourglassHelper.Instance = New HourglassHelper
            Return HourglassHelper.Instance
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Return the string in this row/column pair (or null if the column is null). 
    ''' </summary>
    Public Function GetStr(ByVal row As DataRow, ByVal column As DataColumn, ByVal l As Integer) As String
        ' A missing column returns Nothing instead of reaching the row processor.
        If column Is Nothing Then
            Return Nothing
        End If
        Return GetRowProcessor(row).GetString(column, l)
    End Function

    Private Function GetStr(ByVal row As DataRow, ByVal index As Integer, ByVal l As Integer) As String
        Return GetRowProcessor(row).GetString(index, l)
    End Function

    ''' <summary>
    ''' Returns the string value of the named cell, or nothing (null) if no name is given.
    ''' </summary>
    Public Function GetStr(ByVal row As DataRow, ByVal index As String, Optional ByVal l As Integer = 0) As String
        If String.IsNullOrEmpty(index) Then Return Nothing
        ' Nothing is passed for the ByRef fieldExists argument, so the caller never sees whether
        ' the field existed.
        Return GetStr(row, index, l, Nothing)
    End Function

    Public Function GetDec(ByVal row As DataRow, ByVal index As String) As Decimal?
        Return GetRowProcessor(row).GetDec(index)
    End Function


    ''' <summary>
    ''' Returns the date value of the named cell.
    ''' </summary>
    Public Function GetDate(ByVal row As DataRow, ByVal index As String) As Date?
        Return GetRowProcessor(row).GetDate(index)
    End Function

    <ThreadStatic()> _
    Dim rowProcessor As DataRowLogicBase
    Private Function GetRowProcessor(ByVal row As DataRow) As DataRowLogicBase
        If rowProcessor Is Nothing Then
            rowProcessor = New DataRowLogicBase
        End If
        rowProcessor.DataRow = row
        Return rowProcessor
    End Function


    Public Function GetStr(ByVal row As DataRow, ByVal index As String, ByVal l As Integer, ByRef fieldExists As Boolean) As String
        Return GetRowProcessor(row).GetString(index, l, fieldExists)
    End Function

    Public Function GetCurrentContentItem(ByVal c As Control) As Object
        Dim f As Form = c.FindForm
        ' The item comes from the containing form when it implements IContentControl; otherwise it
        ' falls back to the main form's current item.
        If TypeOf f Is IContentControl Then
            Return DirectCast(f, IContentControl).CurrentItem
        Else
            Return WellaBexApp.MainForm.CurrentItem
        End If
    End Function
End Module
