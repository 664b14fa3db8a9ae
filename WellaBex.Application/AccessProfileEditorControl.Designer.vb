<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccessProfileEditorControl
    Inherits WellaBex.Application.NamedObjectsEditorControl

    'Form overrides dispose to clean up the component list.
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
        Dim dgvItems_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccessProfileEditorControl))
        Dim UIComboBoxItem1 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem2 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem3 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Me.pnlOwnControls = New System.Windows.Forms.Panel()
        Me.cmbExplicitPermissionMode = New Janus.Windows.EditControls.UIComboBox()
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOwnControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvItems
        '
        dgvItems_DesignTimeLayout.LayoutString = resources.GetString("dgvItems_DesignTimeLayout.LayoutString")
        Me.dgvItems.DesignTimeLayout = dgvItems_DesignTimeLayout
        '
        'pnlOwnControls
        '
        Me.pnlOwnControls.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOwnControls.Controls.Add(Me.cmbExplicitPermissionMode)
        Me.pnlOwnControls.Location = New System.Drawing.Point(4, 343)
        Me.pnlOwnControls.Name = "pnlOwnControls"
        Me.pnlOwnControls.Size = New System.Drawing.Size(344, 25)
        Me.pnlOwnControls.TabIndex = 7
        '
        'cmbExplicitPermissionMode
        '
        Me.cmbExplicitPermissionMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbExplicitPermissionMode.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbExplicitPermissionMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        UIComboBoxItem1.FormatStyle.Alpha = 0
        UIComboBoxItem1.IsSeparator = False
        UIComboBoxItem1.Text = "No explicit permissions. What you see is what you can edit."
        UIComboBoxItem1.Value = 0
        UIComboBoxItem2.FormatStyle.Alpha = 0
        UIComboBoxItem2.IsSeparator = False
        UIComboBoxItem2.Text = "Require explicit permissions to edit shared items - 2016"
        UIComboBoxItem2.Value = CType(2, Short)
        UIComboBoxItem3.FormatStyle.Alpha = 0
        UIComboBoxItem3.IsSeparator = False
        UIComboBoxItem3.Text = "Require explicit permissions to edit shared items"
        UIComboBoxItem3.Value = 1
        Me.cmbExplicitPermissionMode.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem1, UIComboBoxItem2, UIComboBoxItem3})
        Me.cmbExplicitPermissionMode.Location = New System.Drawing.Point(3, 0)
        Me.cmbExplicitPermissionMode.Name = "cmbExplicitPermissionMode"
        Me.cmbExplicitPermissionMode.SelectedItemFormatStyle.FontBold = Janus.Windows.UI.TriState.[True]
        Me.cmbExplicitPermissionMode.Size = New System.Drawing.Size(338, 21)
        Me.cmbExplicitPermissionMode.TabIndex = 8
        Me.cmbExplicitPermissionMode.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
        '
        'AccessProfileEditorControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlOwnControls)
        Me.DisplayNameUDFID = CType(0, WellaBex.CommonData.UserDefinedFieldId)
        Me.HideColumnEnabled = True
        Me.HideColumnOrder = True
        Me.Name = "AccessProfileEditorControl"
        Me.Controls.SetChildIndex(Me.dgvItems, 0)
        Me.Controls.SetChildIndex(Me.pnlOwnControls, 0)
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOwnControls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlOwnControls As System.Windows.Forms.Panel
    Friend WithEvents cmbExplicitPermissionMode As Janus.Windows.EditControls.UIComboBox

End Class
