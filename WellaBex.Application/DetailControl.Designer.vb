<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailControl
    Inherits SafeUserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Components Is Nothing) Then
                Components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'UserControl overrides dispose to clean up the component list.
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected WithEvents cmProvider As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmProvider = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar()
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmProvider
        '
        Me.cmProvider.BottomRebar = Me.BottomRebar1
        Me.cmProvider.ContainerControl = Nothing
        Me.cmProvider.Id = New System.Guid("87cf1485-bafe-4051-8d1c-f5586aff632d")
        Me.cmProvider.LeftRebar = Me.LeftRebar1
        Me.cmProvider.RightRebar = Me.RightRebar1
        Me.cmProvider.TopRebar = Me.TopRebar1
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.cmProvider
        Me.BottomRebar1.Dock = Global.System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New Global.System.Drawing.Point(0, 150)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New Global.System.Drawing.Size(150, 0)
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.cmProvider
        Me.LeftRebar1.Dock = Global.System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New Global.System.Drawing.Point(0, 0)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New Global.System.Drawing.Size(0, 150)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.cmProvider
        Me.RightRebar1.Dock = Global.System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New Global.System.Drawing.Point(150, 0)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New Global.System.Drawing.Size(0, 150)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandManager = Me.cmProvider
        Me.TopRebar1.Dock = Global.System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New Global.System.Drawing.Point(0, 0)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New Global.System.Drawing.Size(150, 0)
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'DetailControl
        '
        Me.BackColor = Global.System.Drawing.Color.Transparent
        Me.Controls.Add(Me.LeftRebar1)
        Me.Controls.Add(Me.RightRebar1)
        Me.Controls.Add(Me.BottomRebar1)
        Me.Controls.Add(Me.TopRebar1)
        Me.DoubleBuffered = True
        Me.Name = "DetailControl"
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents errorProvider As System.Windows.Forms.ErrorProvider

End Class
