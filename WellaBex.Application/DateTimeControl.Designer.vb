<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateTimeControl
  Inherits SafeUserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.jsccDate = New Janus.Windows.CalendarCombo.CalendarCombo()
    Me.jsccTime = New WellaBex.Application.TimeDropDown()
    Me.SuspendLayout()
    '
    'jsccDate
    '
    Me.jsccDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.jsccDate.DropDownCalendar.FirstMonth = New Date(2006, 3, 1, 0, 0, 0, 0)
    Me.jsccDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
    Me.jsccDate.Location = New System.Drawing.Point(0, 0)
    Me.jsccDate.Name = "jsccDate"
    Me.jsccDate.Size = New System.Drawing.Size(120, 20)
    Me.jsccDate.TabIndex = 4
    Me.jsccDate.Value = New Date(2002, 1, 18, 0, 0, 0, 0)
    Me.jsccDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
    '
    'jsccTime
    '
    Me.jsccTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.jsccTime.Location = New System.Drawing.Point(134, 0)
    Me.jsccTime.Name = "jsccTime"
    Me.jsccTime.Size = New System.Drawing.Size(90, 20)
    Me.jsccTime.TabIndex = 5
    Me.jsccTime.Text = "TimeDropDown1"
    Me.jsccTime.Value = New Date(2015, 8, 27, 12, 40, 40, 280)
    Me.jsccTime.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
    '
    'DateTimeControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Transparent
    Me.Controls.Add(Me.jsccTime)
    Me.Controls.Add(Me.jsccDate)
    Me.Name = "DateTimeControl"
    Me.Size = New System.Drawing.Size(224, 20)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents jsccDate As Janus.Windows.CalendarCombo.CalendarCombo
  Friend WithEvents jsccTime As TimeDropDown

End Class
