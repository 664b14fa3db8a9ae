<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditDataTabPageControl
    Inherits WellaBex.Application.DataTabPageControl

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
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuditDataTabPageControl))
        Me.btnQuery = New Janus.Windows.EditControls.UIButton()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.btnPageBack = New Janus.Windows.EditControls.UIButton()
        Me.btnPageNext = New Janus.Windows.EditControls.UIButton()
        Me.lblRecordPos = New System.Windows.Forms.Label()
        Me.flowNavigation = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flowNavigation.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbBackground
        '
        Me.gbBackground.Controls.Add(Me.flowNavigation)
        Me.gbBackground.Size = New System.Drawing.Size(636, 22)
        Me.gbBackground.Controls.SetChildIndex(Me.btnExport, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnAddNew, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.flowNavigation, 0)
        '
        'GridEX
        '
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[False]
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Size = New System.Drawing.Size(636, 293)
        '
        'btnDelete
        '
        Me.btnDelete.Visible = False
        '
        'btnAddNew
        '
        Me.btnAddNew.Visible = False
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(213, 1)
        '
        'btnQuery
        '
        Me.btnQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnQuery.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnQuery.Location = New System.Drawing.Point(284, 0)
        Me.btnQuery.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.Size = New System.Drawing.Size(80, 17)
        Me.btnQuery.TabIndex = 4
        Me.btnQuery.Text = "Query"
        Me.btnQuery.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'bgWorker
        '
        '
        'picLoading
        '
        Me.picLoading.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picLoading.Image = My.Resources.Resources.ajax_loader
        Me.picLoading.Location = New System.Drawing.Point(287, 121)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(84, 75)
        Me.picLoading.TabIndex = 3
        Me.picLoading.TabStop = False
        Me.picLoading.Visible = False
        '
        'btnPageBack
        '
        Me.btnPageBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPageBack.Enabled = False
        Me.btnPageBack.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPageBack.Location = New System.Drawing.Point(2, 0)
        Me.btnPageBack.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPageBack.Name = "btnPageBack"
        Me.btnPageBack.Size = New System.Drawing.Size(28, 17)
        Me.btnPageBack.TabIndex = 4
        Me.btnPageBack.Text = "<<"
        Me.btnPageBack.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'btnPageNext
        '
        Me.btnPageNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPageNext.Enabled = False
        Me.btnPageNext.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPageNext.Location = New System.Drawing.Point(251, 0)
        Me.btnPageNext.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPageNext.Name = "btnPageNext"
        Me.btnPageNext.Size = New System.Drawing.Size(28, 17)
        Me.btnPageNext.TabIndex = 4
        Me.btnPageNext.Text = ">>"
        Me.btnPageNext.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003
        '
        'lblRecordPos
        '
        Me.lblRecordPos.AutoSize = True
        Me.lblRecordPos.Location = New System.Drawing.Point(33, 0)
        Me.lblRecordPos.Name = "lblRecordPos"
        Me.lblRecordPos.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblRecordPos.Size = New System.Drawing.Size(215, 16)
        Me.lblRecordPos.TabIndex = 5
        Me.lblRecordPos.Text = "Record(s) {0:#,##0}-{1:#,##0} of {2:#,##0}"
        '
        'flowNavigation
        '
        Me.flowNavigation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flowNavigation.Controls.Add(Me.btnQuery)
        Me.flowNavigation.Controls.Add(Me.btnPageNext)
        Me.flowNavigation.Controls.Add(Me.lblRecordPos)
        Me.flowNavigation.Controls.Add(Me.btnPageBack)
        Me.flowNavigation.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flowNavigation.Location = New System.Drawing.Point(272, 1)
        Me.flowNavigation.Margin = New System.Windows.Forms.Padding(0)
        Me.flowNavigation.Name = "flowNavigation"
        Me.flowNavigation.Size = New System.Drawing.Size(364, 18)
        Me.flowNavigation.TabIndex = 4
        '
        'AuditDataTabPageControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picLoading)
        Me.Name = "AuditDataTabPageControl"
        Me.Size = New System.Drawing.Size(636, 315)
        Me.Controls.SetChildIndex(Me.gbBackground, 0)
        Me.Controls.SetChildIndex(Me.picLoading, 0)
        Me.Controls.SetChildIndex(Me.GridEX, 0)
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flowNavigation.ResumeLayout(False)
        Me.flowNavigation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents btnQuery As Janus.Windows.EditControls.UIButton
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents flowNavigation As System.Windows.Forms.FlowLayoutPanel
    Protected WithEvents btnPageNext As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblRecordPos As System.Windows.Forms.Label
    Protected WithEvents btnPageBack As Janus.Windows.EditControls.UIButton

End Class
