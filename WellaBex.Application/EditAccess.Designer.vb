<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditAccess
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraUserControl Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component XtraUserControl
    'It can be modified using the XtraUserControl Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnId = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.User = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnFirstName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnLastName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnAllow = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnDeny = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.gbPopulate = New Janus.Windows.EditControls.UIGroupBox()
        Me.rbShowActive = New Janus.Windows.EditControls.UIRadioButton()
        Me.rbShowSelected = New Janus.Windows.EditControls.UIRadioButton()
        Me.rbSupervised = New Janus.Windows.EditControls.UIRadioButton()
        Me.rbShowAll = New Janus.Windows.EditControls.UIRadioButton()
        Me.PanelFilters = New System.Windows.Forms.Panel()
        Me.chkUseCustom = New Janus.Windows.EditControls.UICheckBox()
        Me.pnlShowCustom = New System.Windows.Forms.Panel()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbPopulate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPopulate.SuspendLayout()
        Me.PanelFilters.SuspendLayout()
        Me.pnlShowCustom.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(0, 126)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ShowOnlyPredefinedDetails = True
        Me.GridControl1.Size = New System.Drawing.Size(466, 246)
        Me.GridControl1.TabIndex = 0
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnId, Me.User, Me.GridColumnFirstName, Me.GridColumnLastName, Me.GridColumnAllow, Me.GridColumnDeny})
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.User, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumnId
        '
        Me.GridColumnId.Caption = "ID"
        Me.GridColumnId.FieldName = "ID"
        Me.GridColumnId.Name = "GridColumnId"
        '
        'User
        '
        Me.User.Caption = "User"
        Me.User.FieldName = "UserName"
        Me.User.Name = "User"
        Me.User.OptionsColumn.AllowEdit = False
        Me.User.OptionsColumn.ReadOnly = True
        Me.User.Visible = True
        Me.User.VisibleIndex = 0
        Me.User.Width = 167
        '
        'GridColumnFirstName
        '
        Me.GridColumnFirstName.Caption = "First Name"
        Me.GridColumnFirstName.FieldName = "FirstName"
        Me.GridColumnFirstName.Name = "GridColumnFirstName"
        Me.GridColumnFirstName.Visible = True
        Me.GridColumnFirstName.VisibleIndex = 1
        '
        'GridColumnLastName
        '
        Me.GridColumnLastName.Caption = "Last Name"
        Me.GridColumnLastName.FieldName = "LastName"
        Me.GridColumnLastName.Name = "GridColumnLastName"
        Me.GridColumnLastName.Visible = True
        Me.GridColumnLastName.VisibleIndex = 2
        '
        'GridColumnAllow
        '
        Me.GridColumnAllow.Caption = "Allow"
        Me.GridColumnAllow.FieldName = "Allow"
        Me.GridColumnAllow.Name = "GridColumnAllow"
        Me.GridColumnAllow.Visible = True
        Me.GridColumnAllow.VisibleIndex = 3
        Me.GridColumnAllow.Width = 44
        '
        'GridColumnDeny
        '
        Me.GridColumnDeny.Caption = "Deny"
        Me.GridColumnDeny.FieldName = "Deny"
        Me.GridColumnDeny.Name = "GridColumnDeny"
        Me.GridColumnDeny.Width = 44
        '
        'gbPopulate
        '
        Me.gbPopulate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPopulate.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbPopulate.Controls.Add(Me.rbShowActive)
        Me.gbPopulate.Controls.Add(Me.rbShowSelected)
        Me.gbPopulate.Controls.Add(Me.rbSupervised)
        Me.gbPopulate.Controls.Add(Me.rbShowAll)
        Me.gbPopulate.Location = New System.Drawing.Point(16, 3)
        Me.gbPopulate.Name = "gbPopulate"
        Me.gbPopulate.Size = New System.Drawing.Size(413, 81)
        Me.gbPopulate.TabIndex = 5
        Me.gbPopulate.Text = "Restrict users"
        Me.gbPopulate.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rbShowActive
        '
        Me.rbShowActive.BackColor = System.Drawing.Color.Transparent
        Me.rbShowActive.Location = New System.Drawing.Point(16, 48)
        Me.rbShowActive.Name = "rbShowActive"
        Me.rbShowActive.Size = New System.Drawing.Size(149, 23)
        Me.rbShowActive.TabIndex = 1
        Me.rbShowActive.Text = "Show only active users"
        Me.rbShowActive.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rbShowSelected
        '
        Me.rbShowSelected.BackColor = System.Drawing.Color.Transparent
        Me.rbShowSelected.Location = New System.Drawing.Point(171, 48)
        Me.rbShowSelected.Name = "rbShowSelected"
        Me.rbShowSelected.Size = New System.Drawing.Size(203, 23)
        Me.rbShowSelected.TabIndex = 0
        Me.rbShowSelected.Text = "Only users with assigned permissions"
        Me.rbShowSelected.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rbSupervised
        '
        Me.rbSupervised.BackColor = System.Drawing.Color.Transparent
        Me.rbSupervised.Location = New System.Drawing.Point(171, 19)
        Me.rbSupervised.Name = "rbSupervised"
        Me.rbSupervised.Size = New System.Drawing.Size(177, 23)
        Me.rbSupervised.TabIndex = 0
        Me.rbSupervised.Text = "Only my users"
        Me.rbSupervised.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rbShowAll
        '
        Me.rbShowAll.BackColor = System.Drawing.Color.Transparent
        Me.rbShowAll.Location = New System.Drawing.Point(16, 19)
        Me.rbShowAll.Name = "rbShowAll"
        Me.rbShowAll.Size = New System.Drawing.Size(132, 23)
        Me.rbShowAll.TabIndex = 0
        Me.rbShowAll.Text = "Show all users"
        Me.rbShowAll.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'PanelFilters
        '
        Me.PanelFilters.BackColor = System.Drawing.Color.Transparent
        Me.PanelFilters.Controls.Add(Me.gbPopulate)
        Me.PanelFilters.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelFilters.Location = New System.Drawing.Point(0, 0)
        Me.PanelFilters.Name = "PanelFilters"
        Me.PanelFilters.Size = New System.Drawing.Size(466, 94)
        Me.PanelFilters.TabIndex = 6
        Me.PanelFilters.Visible = False
        '
        'chkUseCustom
        '
        Me.chkUseCustom.AutoSize = True
        Me.chkUseCustom.BackColor = System.Drawing.Color.Transparent
        Me.chkUseCustom.Checked = True
        Me.chkUseCustom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseCustom.Location = New System.Drawing.Point(16, 3)
        Me.chkUseCustom.Name = "chkUseCustom"
        Me.chkUseCustom.Size = New System.Drawing.Size(117, 18)
        Me.chkUseCustom.TabIndex = 8
        Me.chkUseCustom.Text = "Use custom settings"
        '
        'pnlShowCustom
        '
        Me.pnlShowCustom.Controls.Add(Me.chkUseCustom)
        Me.pnlShowCustom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlShowCustom.Location = New System.Drawing.Point(0, 94)
        Me.pnlShowCustom.Name = "pnlShowCustom"
        Me.pnlShowCustom.Size = New System.Drawing.Size(466, 32)
        Me.pnlShowCustom.TabIndex = 7
        Me.pnlShowCustom.Visible = False
        '
        'EditAccess
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.pnlShowCustom)
        Me.Controls.Add(Me.PanelFilters)
        Me.Name = "EditAccess"
        Me.Size = New System.Drawing.Size(466, 372)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbPopulate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPopulate.ResumeLayout(False)
        Me.PanelFilters.ResumeLayout(False)
        Me.pnlShowCustom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents User As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents gbPopulate As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rbShowActive As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents rbShowAll As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents PanelFilters As System.Windows.Forms.Panel
    Friend WithEvents rbSupervised As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents GridColumnAllow As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnDeny As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents rbShowSelected As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents GridColumnFirstName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnLastName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents chkUseCustom As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents pnlShowCustom As System.Windows.Forms.Panel

End Class
