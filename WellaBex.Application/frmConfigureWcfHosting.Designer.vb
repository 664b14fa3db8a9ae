<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigureWcfHosting
    Inherits System.Windows.Forms.Form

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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNetPipe = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHttp = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPreference = New System.Windows.Forms.TextBox()
        Me.lnkSetPreferenceHttp = New System.Windows.Forms.LinkLabel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lnkSetDefaultForEmpty = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Base url for net.pipe"
        '
        'txtNetPipe
        '
        Me.txtNetPipe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNetPipe.Location = New System.Drawing.Point(120, 10)
        Me.txtNetPipe.Name = "txtNetPipe"
        Me.txtNetPipe.Size = New System.Drawing.Size(221, 20)
        Me.txtNetPipe.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Base url for http"
        '
        'txtHttp
        '
        Me.txtHttp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHttp.Location = New System.Drawing.Point(120, 36)
        Me.txtHttp.Name = "txtHttp"
        Me.txtHttp.Size = New System.Drawing.Size(221, 20)
        Me.txtHttp.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Preference order"
        '
        'txtPreference
        '
        Me.txtPreference.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPreference.Location = New System.Drawing.Point(120, 91)
        Me.txtPreference.Name = "txtPreference"
        Me.txtPreference.Size = New System.Drawing.Size(221, 20)
        Me.txtPreference.TabIndex = 5
        '
        'lnkSetPreferenceHttp
        '
        Me.lnkSetPreferenceHttp.AutoSize = True
        Me.lnkSetPreferenceHttp.Location = New System.Drawing.Point(117, 114)
        Me.lnkSetPreferenceHttp.Name = "lnkSetPreferenceHttp"
        Me.lnkSetPreferenceHttp.Size = New System.Drawing.Size(90, 13)
        Me.lnkSetPreferenceHttp.TabIndex = 6
        Me.lnkSetPreferenceHttp.TabStop = True
        Me.lnkSetPreferenceHttp.Text = "http then net.pipe"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(352, 39)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(352, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 7
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lnkSetDefaultForEmpty
        '
        Me.lnkSetDefaultForEmpty.AutoSize = True
        Me.lnkSetDefaultForEmpty.Location = New System.Drawing.Point(117, 64)
        Me.lnkSetDefaultForEmpty.Name = "lnkSetDefaultForEmpty"
        Me.lnkSetDefaultForEmpty.Size = New System.Drawing.Size(200, 13)
        Me.lnkSetDefaultForEmpty.TabIndex = 6
        Me.lnkSetDefaultForEmpty.TabStop = True
        Me.lnkSetDefaultForEmpty.Text = "Set explicit default values for empty fields"
        '
        'frmConfigureWcfHosting
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(439, 132)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lnkSetDefaultForEmpty)
        Me.Controls.Add(Me.lnkSetPreferenceHttp)
        Me.Controls.Add(Me.txtPreference)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtHttp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtNetPipe)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmConfigureWcfHosting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Wcf Hosting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNetPipe As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHttp As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPreference As System.Windows.Forms.TextBox
    Friend WithEvents lnkSetPreferenceHttp As System.Windows.Forms.LinkLabel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lnkSetDefaultForEmpty As System.Windows.Forms.LinkLabel
End Class
