Partial Class PrioritiesComboBox
    Inherits Janus.Windows.GridEX.EditControls.MultiColumnCombo

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandler Me.DropDownList.LoadingRow, AddressOf LoadingRow
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrioritiesComboBox))
        Dim PrioritiesComboBox_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'PrioritiesComboBox_DesignTimeLayout
        '
        PrioritiesComboBox_DesignTimeLayout.LayoutString = resources.GetString("PrioritiesComboBox_DesignTimeLayout.LayoutString")
        Me.DesignTimeLayout = PrioritiesComboBox_DesignTimeLayout
        Me.ImageList = Me.ImageList1
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
