' Hosts a control in its own form, sized from the last saved size for that control type and placed
' below a given control or at the mouse pointer. Spawn builds and positions the form. On closing,
' OnFormClosing records the size and OnClosed then writes it through FormProperties, so the next
' Spawn of the same control type reopens at that size.
Imports System.Windows.Forms
Imports System.Drawing
Imports WellaBex.BusinessLayer

Public Class frmDisplayHost
  Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    MyBase.OnLoad(e)
    ' The visual style manager is reached through WellaBexApp.MainForm, so the main form must
    ' exist before a host is loaded.
    WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
  End Sub
  ''' <summary>
  ''' Shows a control in a child form
  ''' </summary>
  ''' <param name="atControl">Does not position the dialog over if Nothing</param>
  Public Shared Function Spawn(ByVal ctrl As Control, ByVal atControl As Control) As frmDisplayHost
    Dim f As New frmDisplayHost()
    Dim settings As FormProperties = Nothing
    ' Any load error, such as unreadable XML, is swallowed and treated the same as having no saved
    ' settings.
    Try
      settings = FormProperties.Load(ctrl)
    Catch
    End Try
    If settings IsNot Nothing Then
      ' Each dimension is clamped to the control's minimum size: a minimum of 300x200 with a saved
      ' 250x400 gives 300x400.
      f.Size = New Size(Math.Max(ctrl.MinimumSize.Width, settings.Size.Width), Math.Max(ctrl.MinimumSize.Height, settings.Size.Height))
    Else
      ' With no saved size, the form fits the control plus Panel1's height. A saved size is
      ' already a whole-form size, so Panel1 is not added to it.
      f.Size = New Size(ctrl.Width, ctrl.Height + f.Panel1.Height)
      settings = New FormProperties()
    End If
    ' Binding the control is what lets Save work out the file path.
    settings.BoundControl = ctrl
    f.settings = settings
    ctrl.Dock = DockStyle.Fill
    f.Controls.Add(ctrl)
    ctrl.BringToFront()
    f.StartPosition = FormStartPosition.Manual
    Dim sourceRect As Rectangle
    Dim destRect As Rectangle
    If atControl Is Nothing Then
      f.Location = Cursor.Position
    Else
      sourceRect = atControl.RectangleToScreen(atControl.DisplayRectangle)
      ' Right-aligned with atControl and placed 10 pixels below it.
      destRect = New Rectangle(New Point(sourceRect.Right - f.Width, sourceRect.Bottom + 10), f.Size)
      Dim screenRect = Screen.GetWorkingArea(sourceRect)
      ' Keep the destination rectangle inside the screen's working area
      If destRect.X < screenRect.Left Then
        destRect.X = screenRect.Left
      End If
      If destRect.Right > screenRect.Right Then
        ' Shifts left by the overflow: a Right of 2000 against a screen right of 1920 moves X from
        ' 1700 to 1620.
        destRect.X = destRect.X - destRect.Right + screenRect.Right
      End If
      If destRect.Y < screenRect.Top Then
        destRect.Y = screenRect.Top
      End If
      If destRect.Bottom > screenRect.Bottom Then
        destRect.Y = destRect.Y - destRect.Bottom + screenRect.Bottom
      End If
      f.Location = destRect.Location
    End If
    Return f
  End Function

  Dim settings As FormProperties
  Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
    MyBase.OnFormClosing(e)
    If settings Is Nothing Then
      settings = New FormProperties()
    End If
    settings.Size = Me.Size
  End Sub

  Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
    MyBase.OnClosed(e)
    If settings IsNot Nothing Then
      settings.Save()
    End If
  End Sub
End Class
