<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectUserPermissions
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
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectUserPermissions))
        Me.chkAllUsers = New Janus.Windows.EditControls.UICheckBox()
        Me.chkIncludeInactive = New Janus.Windows.EditControls.UICheckBox()
        Me.GridEX = New WellaBex.WinControls.SafeGridEX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAllUsers
        '
        Me.chkAllUsers.BackColor = System.Drawing.Color.Transparent
        Me.chkAllUsers.Checked = True
        Me.chkAllUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllUsers.Location = New System.Drawing.Point(3, 0)
        Me.chkAllUsers.Name = "chkAllUsers"
        Me.chkAllUsers.Size = New System.Drawing.Size(70, 18)
        Me.chkAllUsers.TabIndex = 23
        Me.chkAllUsers.Text = "All Users"
        Me.chkAllUsers.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'chkIncludeInactive
        '
        Me.chkIncludeInactive.AutoSize = True
        Me.chkIncludeInactive.BackColor = System.Drawing.Color.Transparent
        Me.chkIncludeInactive.Location = New System.Drawing.Point(79, 0)
        Me.chkIncludeInactive.Name = "chkIncludeInactive"
        Me.chkIncludeInactive.Size = New System.Drawing.Size(107, 17)
        Me.chkIncludeInactive.TabIndex = 23
        Me.chkIncludeInactive.Text = "Show deactivated"
        Me.chkIncludeInactive.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'GridEX
        '
        Me.GridEX.AlternatingColors = True
        Me.GridEX.AutoEdit = True
        Me.GridEX.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.GridEX.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.GridEX.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><EmptyGridInfo>There" & _
    " are no items to show in this view.</EmptyGridInfo></LocalizableData>"
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.GridEX.GroupByBoxVisible = False
        Me.GridEX.Location = New System.Drawing.Point(0, 22)
        Me.GridEX.Name = "GridEX"
        Me.GridEX.ScrollBarWidth = 17
        Me.GridEX.Size = New System.Drawing.Size(214, 128)
        Me.GridEX.TabIndex = 24
        Me.GridEX.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.GridEX.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkAllUsers)
        Me.Panel1.Controls.Add(Me.chkIncludeInactive)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(214, 22)
        Me.Panel1.TabIndex = 25
        '
        'SelectUserPermissions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridEX)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "SelectUserPermissions"
        Me.Size = New System.Drawing.Size(214, 150)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkAllUsers As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkIncludeInactive As Janus.Windows.EditControls.UICheckBox
    Protected Friend WithEvents GridEX As WellaBex.WinControls.SafeGridEX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
