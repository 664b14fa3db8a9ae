Partial Class ActionPlanTypeItemsEditorControl

    Private Sub InitializeComponent()
        Dim dgvItems_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActionPlanTypeItemsEditorControl))
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvItems
        '
        dgvItems_DesignTimeLayout.LayoutString = resources.GetString("dgvItems_DesignTimeLayout.LayoutString")
        Me.dgvItems.DesignTimeLayout = dgvItems_DesignTimeLayout
        Me.DisplayNameUDFID = CType(0, WellaBex.CommonData.UserDefinedFieldId)
        '
        'ActionPlanTypeItemsEditorControl
        '
        Me.Name = "ActionPlanTypeItemsEditorControl"
        CType(Me.dgvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
