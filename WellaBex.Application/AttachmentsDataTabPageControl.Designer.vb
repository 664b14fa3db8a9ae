Option Strict On
Partial Class AttachmentsDataTabPageControl
    Inherits WellaBex.Application.DataTabPageControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim JanusLayoutReference1 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column2.ButtonImage")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttachmentsDataTabPageControl))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnAddNewMany = New Janus.Windows.EditControls.UIButton()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbBackground
        '
        Me.gbBackground.AllowDrop = True
        Me.gbBackground.Controls.Add(Me.btnAddNewMany)
        Me.gbBackground.Controls.SetChildIndex(Me.btnExport, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnAddNew, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnDelete, 0)
        Me.gbBackground.Controls.SetChildIndex(Me.btnAddNewMany, 0)
        '
        'GridEX
        '
        Me.GridEX.AllowDrop = True
        Me.GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
        JanusLayoutReference1.Instance = CType(resources.GetObject("GridEX_DesignTimeLayout_Reference_0.Instance"), Object)
        GridEX_DesignTimeLayout.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference1})
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        '
        'btnAddNew
        '
        Me.btnAddNew.AllowDrop = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "Refresh.bmp")
        '
        'btnAddNewMany
        '
        Me.btnAddNewMany.AllowDrop = True
        Me.btnAddNewMany.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnAddNewMany.Location = New System.Drawing.Point(180, 1)
        Me.btnAddNewMany.Name = "btnAddNewMany"
        Me.btnAddNewMany.Size = New System.Drawing.Size(80, 17)
        Me.btnAddNewMany.TabIndex = 4
        Me.btnAddNewMany.Text = "Add Multiple"
        Me.btnAddNewMany.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'AttachmentsDataTabPageControl
        '
        Me.Name = "AttachmentsDataTabPageControl"
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Protected WithEvents btnAddNewMany As Janus.Windows.EditControls.UIButton

End Class
