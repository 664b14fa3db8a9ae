<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RelationshipDataControl
    Inherits SafeUserControl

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
        Me.txtNote = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblEntity1 = New System.Windows.Forms.Label()
        Me.lblEntity2 = New System.Windows.Forms.Label()
        Me.txtEntityName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtSourceName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblRelate = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbEntityType = New System.Windows.Forms.ComboBox()
        Me.cmbRelTypeFrom = New System.Windows.Forms.ComboBox()
        Me.cmbRelTypeTo = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ContactsComboBox1 = New WellaBex.Application.ContactsComboBox()
        Me.AccountsComboBox1 = New WellaBex.Application.AccountsComboBox()
        Me.pnlRelationship = New System.Windows.Forms.Panel()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.pnlRelationship.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtNote.Location = New System.Drawing.Point(19, 243)
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(365, 137)
        Me.txtNote.TabIndex = 22
        '
        'lblEntity1
        '
        Me.lblEntity1.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity1.Location = New System.Drawing.Point(15, 36)
        Me.lblEntity1.Name = "lblEntity1"
        Me.lblEntity1.Size = New System.Drawing.Size(135, 13)
        Me.lblEntity1.TabIndex = 6
        Me.lblEntity1.Text = "Address1"
        Me.lblEntity1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEntity2
        '
        Me.lblEntity2.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity2.Location = New System.Drawing.Point(18, 63)
        Me.lblEntity2.Name = "lblEntity2"
        Me.lblEntity2.Size = New System.Drawing.Size(132, 13)
        Me.lblEntity2.TabIndex = 8
        Me.lblEntity2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEntityName
        '
        Me.txtEntityName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEntityName.Location = New System.Drawing.Point(160, 94)
        Me.txtEntityName.Name = "txtEntityName"
        Me.txtEntityName.Size = New System.Drawing.Size(224, 20)
        Me.txtEntityName.TabIndex = 5
        '
        'txtSourceName
        '
        Me.txtSourceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSourceName.Location = New System.Drawing.Point(149, 34)
        Me.txtSourceName.Name = "txtSourceName"
        Me.txtSourceName.ReadOnly = True
        Me.txtSourceName.Size = New System.Drawing.Size(224, 20)
        Me.txtSourceName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(96, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Relate"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRelate
        '
        Me.lblRelate.BackColor = System.Drawing.Color.Transparent
        Me.lblRelate.Location = New System.Drawing.Point(55, 97)
        Me.lblRelate.Name = "lblRelate"
        Me.lblRelate.Size = New System.Drawing.Size(99, 13)
        Me.lblRelate.TabIndex = 4
        Me.lblRelate.Text = "Entity Name"
        Me.lblRelate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(24, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Relate to Entity"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label3.Location = New System.Drawing.Point(4, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Relationship"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label6.Location = New System.Drawing.Point(11, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(159, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Define Relationship"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEntityType
        '
        Me.cmbEntityType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbEntityType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEntityType.FormattingEnabled = True
        Me.cmbEntityType.Location = New System.Drawing.Point(149, 63)
        Me.cmbEntityType.Name = "cmbEntityType"
        Me.cmbEntityType.Size = New System.Drawing.Size(224, 21)
        Me.cmbEntityType.TabIndex = 12
        '
        'cmbRelTypeFrom
        '
        Me.cmbRelTypeFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRelTypeFrom.DisplayMember = "Name"
        Me.cmbRelTypeFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelTypeFrom.FormattingEnabled = True
        Me.cmbRelTypeFrom.Location = New System.Drawing.Point(156, 33)
        Me.cmbRelTypeFrom.Name = "cmbRelTypeFrom"
        Me.cmbRelTypeFrom.Size = New System.Drawing.Size(224, 21)
        Me.cmbRelTypeFrom.TabIndex = 12
        Me.cmbRelTypeFrom.ValueMember = "ID"
        '
        'cmbRelTypeTo
        '
        Me.cmbRelTypeTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRelTypeTo.DisplayMember = "Name"
        Me.cmbRelTypeTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRelTypeTo.Enabled = False
        Me.cmbRelTypeTo.FormattingEnabled = True
        Me.cmbRelTypeTo.Location = New System.Drawing.Point(156, 60)
        Me.cmbRelTypeTo.Name = "cmbRelTypeTo"
        Me.cmbRelTypeTo.Size = New System.Drawing.Size(224, 21)
        Me.cmbRelTypeTo.TabIndex = 12
        Me.cmbRelTypeTo.ValueMember = "ID"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label5.Location = New System.Drawing.Point(15, 221)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 19)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Note"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContactsComboBox1
        '
        Me.ContactsComboBox1.Location = New System.Drawing.Point(299, 110)
        Me.ContactsComboBox1.Name = "ContactsComboBox1"
        Me.ContactsComboBox1.NullValueText = Nothing
        Me.ContactsComboBox1.Size = New System.Drawing.Size(75, 23)
        Me.ContactsComboBox1.TabIndex = 14
        Me.ContactsComboBox1.TabStop = False
        Me.ContactsComboBox1.Visible = False
        '
        'AccountsComboBox1
        '
        Me.AccountsComboBox1.Location = New System.Drawing.Point(217, 111)
        Me.AccountsComboBox1.Name = "AccountsComboBox1"
        Me.AccountsComboBox1.NullValueText = Nothing
        Me.AccountsComboBox1.Size = New System.Drawing.Size(75, 23)
        Me.AccountsComboBox1.TabIndex = 13
        Me.AccountsComboBox1.TabStop = False
        Me.AccountsComboBox1.Visible = False
        '
        'pnlRelationship
        '
        Me.pnlRelationship.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRelationship.Controls.Add(Me.cmbRelTypeFrom)
        Me.pnlRelationship.Controls.Add(Me.Label6)
        Me.pnlRelationship.Controls.Add(Me.lblEntity2)
        Me.pnlRelationship.Controls.Add(Me.cmbRelTypeTo)
        Me.pnlRelationship.Controls.Add(Me.lblEntity1)
        Me.pnlRelationship.Location = New System.Drawing.Point(4, 120)
        Me.pnlRelationship.Name = "pnlRelationship"
        Me.pnlRelationship.Size = New System.Drawing.Size(380, 98)
        Me.pnlRelationship.TabIndex = 15
        '
        'pnlHeader
        '
        Me.pnlHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHeader.Controls.Add(Me.Label3)
        Me.pnlHeader.Controls.Add(Me.Label2)
        Me.pnlHeader.Controls.Add(Me.txtSourceName)
        Me.pnlHeader.Controls.Add(Me.cmbEntityType)
        Me.pnlHeader.Controls.Add(Me.Label1)
        Me.pnlHeader.Location = New System.Drawing.Point(9, -7)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(381, 91)
        Me.pnlHeader.TabIndex = 16
        '
        'RelationshipDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.pnlRelationship)
        Me.Controls.Add(Me.ContactsComboBox1)
        Me.Controls.Add(Me.AccountsComboBox1)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.txtEntityName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblRelate)
        Me.Name = "RelationshipDataControl"
        Me.Size = New System.Drawing.Size(402, 397)
        Me.pnlRelationship.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEntity1 As System.Windows.Forms.Label
    Friend WithEvents lblEntity2 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRelate As System.Windows.Forms.Label
    Friend WithEvents txtSourceName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtNote As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtEntityName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbEntityType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRelTypeFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRelTypeTo As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AccountsComboBox1 As AccountsComboBox
    Friend WithEvents ContactsComboBox1 As ContactsComboBox
    Friend WithEvents pnlRelationship As System.Windows.Forms.Panel
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel

End Class
