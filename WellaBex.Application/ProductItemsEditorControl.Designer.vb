Partial Class ProductItemsEditorControl

    Private Sub InitializeComponent()
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductItemsEditorControl))
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvItems
        '
        GridEXLayout1.LayoutString = resources.GetString("dgvItems_DesignTimeLayout.LayoutString")
        Me.dgvItems.DesignTimeLayout = GridEXLayout1
        '
        'ProductItemsEditorControl
        '
        Me.DisplayNameUDFID = WellaBex.CommonData.UserDefinedFieldId.NA
        Me.Name = "ProductItemsEditorControl"
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
