Partial Class CategoriesComboBox
    Inherits Janus.Windows.GridEX.EditControls.MultiColumnCombo

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler DropDownList.LoadingRow, AddressOf LoadingRow
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CategoriesComboBox))
        Dim CategoriesComboBox_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        '
        'CategoriesComboBox
        '
        CategoriesComboBox_DesignTimeLayout.LayoutString = resources.GetString("CategoriesComboBox_DesignTimeLayout.LayoutString")
        Me.DesignTimeLayout = CategoriesComboBox_DesignTimeLayout
        Me.ImageList = Me.ImageList1
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
