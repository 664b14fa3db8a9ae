<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionDataTabPageControl
    Inherits WellaBex.Application.DataTabPageControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionDataTabPageControl))
        Dim ComboBoxMulti_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Me.ComboBoxMulti = New Janus.Windows.GridEX.EditControls.CheckedComboBox()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbBackground
        '
        Me.gbBackground.Visible = False
        '
        'GridEX
        '
        Me.GridEX.AllowCardSizing = False
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX.AlternatingColors = True
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        '
        'ComboBoxMulti
        '
        Me.ComboBoxMulti.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.ComboBoxMulti.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        ComboBoxMulti_DesignTimeLayout.LayoutString = resources.GetString("ComboBoxMulti_DesignTimeLayout.LayoutString")
        Me.ComboBoxMulti.DesignTimeLayout = ComboBoxMulti_DesignTimeLayout
        Me.ComboBoxMulti.DropDownValueMember = "Value"
        Me.ComboBoxMulti.Location = New System.Drawing.Point(0, 0)
        Me.ComboBoxMulti.Margin = New System.Windows.Forms.Padding(0)
        Me.ComboBoxMulti.Name = "ComboBoxMulti"
        Me.ComboBoxMulti.SaveSettings = False
        Me.ComboBoxMulti.Size = New System.Drawing.Size(222, 18)
        Me.ComboBoxMulti.TabIndex = 3
        Me.ComboBoxMulti.ValuesDataMember = Nothing
        Me.ComboBoxMulti.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'OptionDataTabPageControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBoxMulti)
        Me.Name = "OptionDataTabPageControl"
        Me.Controls.SetChildIndex(Me.ComboBoxMulti, 0)
        Me.Controls.SetChildIndex(Me.gbBackground, 0)
        Me.Controls.SetChildIndex(Me.GridEX, 0)
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxMulti As Janus.Windows.GridEX.EditControls.CheckedComboBox
End Class
