Imports Janus.Windows.GridEX

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckedComboBox
    Inherits WellaBex.Application.SafeUserControl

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
        Me.components = New System.ComponentModel.Container()
        Dim InnerControl_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckedComboBox))
        Me.InnerControl = New Janus.Windows.GridEX.EditControls.CheckedComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'InnerControl
        '
        Me.InnerControl.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        InnerControl_DesignTimeLayout.LayoutString = resources.GetString("InnerControl_DesignTimeLayout.LayoutString")
        Me.InnerControl.DesignTimeLayout = InnerControl_DesignTimeLayout
        Me.InnerControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.InnerControl.DropDownDisplayMember = "Name"
        Me.InnerControl.Location = New System.Drawing.Point(0, 0)
        Me.InnerControl.Name = "InnerControl"
        Me.InnerControl.SaveSettings = False
        Me.InnerControl.Size = New System.Drawing.Size(196, 20)
        Me.InnerControl.TabIndex = 0
        Me.InnerControl.ValuesDataMember = Nothing
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'CheckedComboBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.InnerControl)
        Me.DoubleBuffered = True
        Me.Name = "CheckedComboBox"
        Me.Size = New System.Drawing.Size(196, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InnerControl As Janus.Windows.GridEX.EditControls.CheckedComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
