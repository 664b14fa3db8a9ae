<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DashView
    Inherits WellaBex.Application.ContentViewControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FunnelSeriesView1 As DevExpress.XtraCharts.FunnelSeriesView
        Dim PieSeriesView1 As DevExpress.XtraCharts.PieSeriesView = New DevExpress.XtraCharts.PieSeriesView()
        Dim StackedLineSeriesView1 As DevExpress.XtraCharts.StackedLineSeriesView = New DevExpress.XtraCharts.StackedLineSeriesView()
        FunnelSeriesView1 = New DevExpress.XtraCharts.FunnelSeriesView()
        Me.DashChart1 = New DevExpress.XtraCharts.ChartControl()
        Me.AccountDetailsFieldsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ConfigDataSetBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ConfigDataSet = New WellaBex.Application.ConfigDataSet()
        Me.DashChart2 = New DevExpress.XtraCharts.ChartControl()
        Me.DashChart3 = New DevExpress.XtraCharts.ChartControl()
        Me.DashChart4 = New DevExpress.XtraCharts.ChartControl()
        Me.UiCheckBox1 = New Janus.Windows.EditControls.UICheckBox()
        Me.UiCheckBox2 = New Janus.Windows.EditControls.UICheckBox()
        Me.UiCheckBox3 = New Janus.Windows.EditControls.UICheckBox()
        Me.UiCheckBox4 = New Janus.Windows.EditControls.UICheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog4 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog3 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog4 = New System.Windows.Forms.SaveFileDialog()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.pnlLoading = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.prgPercentComplete = New Janus.Windows.EditControls.UIProgressBar()
        CType(Me.DashChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccountDetailsFieldsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConfigDataSetBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConfigDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DashChart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PieSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DashChart3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(StackedLineSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DashChart4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(FunnelSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLoading.SuspendLayout()
        Me.SuspendLayout()
        '
        'DashChart1
        '
        Me.DashChart1.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.DashChart1.Location = New System.Drawing.Point(2, 0)
        Me.DashChart1.Margin = New System.Windows.Forms.Padding(0)
        Me.DashChart1.Name = "DashChart1"
        Me.DashChart1.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        Me.DashChart1.Size = New System.Drawing.Size(458, 325)
        Me.DashChart1.TabIndex = 0
        '
        'AccountDetailsFieldsBindingSource
        '
        Me.AccountDetailsFieldsBindingSource.DataMember = "AccountDetailsFields"
        Me.AccountDetailsFieldsBindingSource.DataSource = Me.ConfigDataSetBindingSource
        '
        'ConfigDataSetBindingSource
        '
        Me.ConfigDataSetBindingSource.DataSource = Me.ConfigDataSet
        Me.ConfigDataSetBindingSource.Position = 0
        '
        'ConfigDataSet
        '
        Me.ConfigDataSet.DataSetName = "ConfigDataSet"
        Me.ConfigDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DashChart2
        '
        Me.DashChart2.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.DashChart2.Location = New System.Drawing.Point(458, 0)
        Me.DashChart2.Margin = New System.Windows.Forms.Padding(0)
        Me.DashChart2.Name = "DashChart2"
        Me.DashChart2.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        Me.DashChart2.SeriesTemplate.View = PieSeriesView1
        Me.DashChart2.Size = New System.Drawing.Size(458, 325)
        Me.DashChart2.TabIndex = 1
        '
        'DashChart3
        '
        Me.DashChart3.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.DashChart3.Location = New System.Drawing.Point(0, 325)
        Me.DashChart3.Margin = New System.Windows.Forms.Padding(0)
        Me.DashChart3.Name = "DashChart3"
        Me.DashChart3.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        Me.DashChart3.SeriesTemplate.View = StackedLineSeriesView1
        Me.DashChart3.Size = New System.Drawing.Size(458, 325)
        Me.DashChart3.TabIndex = 2
        '
        'DashChart4
        '
        Me.DashChart4.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.DashChart4.Location = New System.Drawing.Point(458, 325)
        Me.DashChart4.Margin = New System.Windows.Forms.Padding(0)
        Me.DashChart4.Name = "DashChart4"
        Me.DashChart4.SeriesSerializable = New DevExpress.XtraCharts.Series(-1) {}
        Me.DashChart4.SeriesTemplate.View = FunnelSeriesView1
        Me.DashChart4.Size = New System.Drawing.Size(458, 325)
        Me.DashChart4.TabIndex = 3
        '
        'UiCheckBox1
        '
        Me.UiCheckBox1.Location = New System.Drawing.Point(442, 3)
        Me.UiCheckBox1.Name = "UiCheckBox1"
        Me.UiCheckBox1.Size = New System.Drawing.Size(13, 13)
        Me.UiCheckBox1.TabIndex = 13
        Me.UiCheckBox1.Visible = False
        '
        'UiCheckBox2
        '
        Me.UiCheckBox2.Location = New System.Drawing.Point(900, 3)
        Me.UiCheckBox2.Name = "UiCheckBox2"
        Me.UiCheckBox2.Size = New System.Drawing.Size(13, 13)
        Me.UiCheckBox2.TabIndex = 14
        Me.UiCheckBox2.Visible = False
        '
        'UiCheckBox3
        '
        Me.UiCheckBox3.Location = New System.Drawing.Point(442, 328)
        Me.UiCheckBox3.Name = "UiCheckBox3"
        Me.UiCheckBox3.Size = New System.Drawing.Size(13, 13)
        Me.UiCheckBox3.TabIndex = 15
        Me.UiCheckBox3.Visible = False
        '
        'UiCheckBox4
        '
        Me.UiCheckBox4.Location = New System.Drawing.Point(900, 328)
        Me.UiCheckBox4.Name = "UiCheckBox4"
        Me.UiCheckBox4.Size = New System.Drawing.Size(13, 13)
        Me.UiCheckBox4.TabIndex = 16
        Me.UiCheckBox4.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.FileName = "OpenFileDialog3"
        '
        'OpenFileDialog4
        '
        Me.OpenFileDialog4.FileName = "OpenFileDialog4"
        '
        'bgWorker
        '
        Me.bgWorker.WorkerReportsProgress = True
        Me.bgWorker.WorkerSupportsCancellation = True
        '
        'pnlLoading
        '
        Me.pnlLoading.Controls.Add(Me.btnCancel)
        Me.pnlLoading.Controls.Add(Me.prgPercentComplete)
        Me.pnlLoading.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLoading.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoading.Name = "pnlLoading"
        Me.pnlLoading.Size = New System.Drawing.Size(916, 39)
        Me.pnlLoading.TabIndex = 17
        Me.pnlLoading.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(838, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'prgPercentComplete
        '
        Me.prgPercentComplete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.prgPercentComplete.Location = New System.Drawing.Point(8, 8)
        Me.prgPercentComplete.Name = "prgPercentComplete"
        Me.prgPercentComplete.Size = New System.Drawing.Size(824, 27)
        Me.prgPercentComplete.TabIndex = 1
        '
        'DashView
        '
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.pnlLoading)
        Me.Controls.Add(Me.UiCheckBox4)
        Me.Controls.Add(Me.UiCheckBox3)
        Me.Controls.Add(Me.UiCheckBox2)
        Me.Controls.Add(Me.UiCheckBox1)
        Me.Controls.Add(Me.DashChart4)
        Me.Controls.Add(Me.DashChart3)
        Me.Controls.Add(Me.DashChart2)
        Me.Controls.Add(Me.DashChart1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "DashView"
        Me.Size = New System.Drawing.Size(916, 650)
        CType(Me.DashChart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccountDetailsFieldsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConfigDataSetBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConfigDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PieSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DashChart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(StackedLineSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DashChart3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(FunnelSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DashChart4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLoading.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DashChart1 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents AccountDetailsFieldsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ConfigDataSetBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ConfigDataSet As WellaBex.Application.ConfigDataSet
    Friend WithEvents DashChart2 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents DashChart3 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents DashChart4 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents UiCheckBox1 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiCheckBox2 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiCheckBox3 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiCheckBox4 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog4 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveFileDialog3 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveFileDialog4 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlLoading As System.Windows.Forms.Panel
    Private WithEvents prgPercentComplete As Janus.Windows.EditControls.UIProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
