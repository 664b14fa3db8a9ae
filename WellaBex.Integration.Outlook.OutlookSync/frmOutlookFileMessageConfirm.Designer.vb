<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOutlookFileMessageConfirm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblNewContactAccount = New System.Windows.Forms.Label()
        Me.pnlNewContactAccount = New System.Windows.Forms.Panel()
        Me.cmbNewContactAccount = New System.Windows.Forms.ComboBox()
        Me.chkNoAccount = New System.Windows.Forms.CheckBox()
        Me.btnSearchAccount = New System.Windows.Forms.Button()
        Me.cmbActivityTypes = New System.Windows.Forms.ComboBox()
        Me.txtCreateNew = New System.Windows.Forms.TextBox()
        Me.txtAttachExisting = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optionAttachExisting = New System.Windows.Forms.RadioButton()
        Me.optionCreateNew = New System.Windows.Forms.RadioButton()
        Me.optionSelectExisting = New System.Windows.Forms.RadioButton()
        Me.pnlExistingContact = New System.Windows.Forms.Panel()
        Me.cmbExistingContacts = New System.Windows.Forms.ComboBox()
        Me.btnSearchContact = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.bgFetchContacts = New System.ComponentModel.BackgroundWorker()
        Me.bgFetchActivityData = New System.ComponentModel.BackgroundWorker()
        Me.bgFetchAccounts = New System.ComponentModel.BackgroundWorker()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlNewContactAccount.SuspendLayout()
        Me.pnlExistingContact.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Subject:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNewContactAccount, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlNewContactAccount, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbActivityTypes, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCreateNew, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAttachExisting, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNotes, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSubject, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.optionAttachExisting, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.optionCreateNew, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.optionSelectExisting, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlExistingContact, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 1, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(579, 349)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label5.Location = New System.Drawing.Point(153, 279)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(374, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Please enter a name and hit Enter (or click Search button) to search database"
        '
        'lblNewContactAccount
        '
        Me.lblNewContactAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNewContactAccount.Enabled = False
        Me.lblNewContactAccount.Location = New System.Drawing.Point(3, 254)
        Me.lblNewContactAccount.Name = "lblNewContactAccount"
        Me.lblNewContactAccount.Size = New System.Drawing.Size(144, 25)
        Me.lblNewContactAccount.TabIndex = 14
        Me.lblNewContactAccount.Text = "with this account:"
        Me.lblNewContactAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlNewContactAccount
        '
        Me.pnlNewContactAccount.Controls.Add(Me.cmbNewContactAccount)
        Me.pnlNewContactAccount.Controls.Add(Me.chkNoAccount)
        Me.pnlNewContactAccount.Controls.Add(Me.btnSearchAccount)
        Me.pnlNewContactAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewContactAccount.Enabled = False
        Me.pnlNewContactAccount.Location = New System.Drawing.Point(153, 257)
        Me.pnlNewContactAccount.Margin = New System.Windows.Forms.Padding(3, 3, 5, 0)
        Me.pnlNewContactAccount.Name = "pnlNewContactAccount"
        Me.pnlNewContactAccount.Size = New System.Drawing.Size(421, 22)
        Me.pnlNewContactAccount.TabIndex = 15
        '
        'cmbNewContactAccount
        '
        Me.cmbNewContactAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbNewContactAccount.FormattingEnabled = True
        Me.cmbNewContactAccount.Location = New System.Drawing.Point(0, 0)
        Me.cmbNewContactAccount.Name = "cmbNewContactAccount"
        Me.cmbNewContactAccount.Size = New System.Drawing.Size(263, 21)
        Me.cmbNewContactAccount.TabIndex = 9
        '
        'chkNoAccount
        '
        Me.chkNoAccount.AutoSize = True
        Me.chkNoAccount.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkNoAccount.Location = New System.Drawing.Point(263, 0)
        Me.chkNoAccount.Name = "chkNoAccount"
        Me.chkNoAccount.Size = New System.Drawing.Size(83, 22)
        Me.chkNoAccount.TabIndex = 10
        Me.chkNoAccount.Text = "No Account"
        Me.chkNoAccount.UseVisualStyleBackColor = True
        '
        'btnSearchAccount
        '
        Me.btnSearchAccount.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSearchAccount.Location = New System.Drawing.Point(346, 0)
        Me.btnSearchAccount.Name = "btnSearchAccount"
        Me.btnSearchAccount.Size = New System.Drawing.Size(75, 22)
        Me.btnSearchAccount.TabIndex = 0
        Me.btnSearchAccount.Text = "search..."
        Me.btnSearchAccount.UseVisualStyleBackColor = True
        '
        'cmbActivityTypes
        '
        Me.cmbActivityTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbActivityTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbActivityTypes.Enabled = False
        Me.cmbActivityTypes.FormattingEnabled = True
        Me.cmbActivityTypes.Location = New System.Drawing.Point(153, 25)
        Me.cmbActivityTypes.Name = "cmbActivityTypes"
        Me.cmbActivityTypes.Size = New System.Drawing.Size(423, 21)
        Me.cmbActivityTypes.TabIndex = 12
        '
        'txtCreateNew
        '
        Me.txtCreateNew.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtCreateNew.Location = New System.Drawing.Point(153, 232)
        Me.txtCreateNew.Name = "txtCreateNew"
        Me.txtCreateNew.ReadOnly = True
        Me.txtCreateNew.Size = New System.Drawing.Size(423, 20)
        Me.txtCreateNew.TabIndex = 5
        '
        'txtAttachExisting
        '
        Me.txtAttachExisting.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtAttachExisting.Location = New System.Drawing.Point(153, 207)
        Me.txtAttachExisting.Name = "txtAttachExisting"
        Me.txtAttachExisting.ReadOnly = True
        Me.txtAttachExisting.Size = New System.Drawing.Size(423, 20)
        Me.txtAttachExisting.TabIndex = 4
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(153, 47)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ReadOnly = True
        Me.txtNotes.Size = New System.Drawing.Size(423, 154)
        Me.txtNotes.TabIndex = 2
        '
        'txtSubject
        '
        Me.txtSubject.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSubject.Location = New System.Drawing.Point(153, 3)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.ReadOnly = True
        Me.txtSubject.Size = New System.Drawing.Size(423, 20)
        Me.txtSubject.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Text"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optionAttachExisting
        '
        Me.optionAttachExisting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optionAttachExisting.AutoSize = True
        Me.optionAttachExisting.Location = New System.Drawing.Point(3, 207)
        Me.optionAttachExisting.Name = "optionAttachExisting"
        Me.optionAttachExisting.Size = New System.Drawing.Size(110, 19)
        Me.optionAttachExisting.TabIndex = 3
        Me.optionAttachExisting.TabStop = True
        Me.optionAttachExisting.Text = "Attach to contact:"
        Me.optionAttachExisting.UseVisualStyleBackColor = True
        '
        'optionCreateNew
        '
        Me.optionCreateNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optionCreateNew.AutoSize = True
        Me.optionCreateNew.Location = New System.Drawing.Point(3, 232)
        Me.optionCreateNew.Name = "optionCreateNew"
        Me.optionCreateNew.Size = New System.Drawing.Size(121, 19)
        Me.optionCreateNew.TabIndex = 3
        Me.optionCreateNew.TabStop = True
        Me.optionCreateNew.Text = "Create new contact:"
        Me.optionCreateNew.UseVisualStyleBackColor = True
        '
        'optionSelectExisting
        '
        Me.optionSelectExisting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.optionSelectExisting.AutoSize = True
        Me.optionSelectExisting.Location = New System.Drawing.Point(3, 302)
        Me.optionSelectExisting.Name = "optionSelectExisting"
        Me.optionSelectExisting.Size = New System.Drawing.Size(135, 19)
        Me.optionSelectExisting.TabIndex = 3
        Me.optionSelectExisting.TabStop = True
        Me.optionSelectExisting.Text = "Select existing contact:"
        Me.optionSelectExisting.UseVisualStyleBackColor = True
        '
        'pnlExistingContact
        '
        Me.pnlExistingContact.Controls.Add(Me.cmbExistingContacts)
        Me.pnlExistingContact.Controls.Add(Me.btnSearchContact)
        Me.pnlExistingContact.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlExistingContact.Enabled = False
        Me.pnlExistingContact.Location = New System.Drawing.Point(153, 302)
        Me.pnlExistingContact.Margin = New System.Windows.Forms.Padding(3, 3, 5, 0)
        Me.pnlExistingContact.Name = "pnlExistingContact"
        Me.pnlExistingContact.Size = New System.Drawing.Size(421, 22)
        Me.pnlExistingContact.TabIndex = 6
        '
        'cmbExistingContacts
        '
        Me.cmbExistingContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbExistingContacts.FormattingEnabled = True
        Me.cmbExistingContacts.Location = New System.Drawing.Point(0, 0)
        Me.cmbExistingContacts.Name = "cmbExistingContacts"
        Me.cmbExistingContacts.Size = New System.Drawing.Size(346, 21)
        Me.cmbExistingContacts.TabIndex = 9
        '
        'btnSearchContact
        '
        Me.btnSearchContact.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnSearchContact.Location = New System.Drawing.Point(346, 0)
        Me.btnSearchContact.Name = "btnSearchContact"
        Me.btnSearchContact.Size = New System.Drawing.Size(75, 22)
        Me.btnSearchContact.TabIndex = 0
        Me.btnSearchContact.Text = "search..."
        Me.btnSearchContact.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 22)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Activity type:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label4.Location = New System.Drawing.Point(153, 324)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(374, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Please enter a name and hit Enter (or click Search button) to search database"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 349)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(579, 38)
        Me.Panel1.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(499, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(409, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'bgFetchContacts
        '
        '
        'bgFetchActivityData
        '
        '
        'bgFetchAccounts
        '
        '
        'frmOutlookFileMessageConfirm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(579, 387)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOutlookFileMessageConfirm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upload email to Wellabex"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlNewContactAccount.ResumeLayout(False)
        Me.pnlNewContactAccount.PerformLayout()
        Me.pnlExistingContact.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtCreateNew As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachExisting As System.Windows.Forms.TextBox
    Friend WithEvents optionAttachExisting As System.Windows.Forms.RadioButton
    Friend WithEvents optionCreateNew As System.Windows.Forms.RadioButton
    Friend WithEvents optionSelectExisting As System.Windows.Forms.RadioButton
    Friend WithEvents pnlExistingContact As System.Windows.Forms.Panel
    Friend WithEvents cmbExistingContacts As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearchContact As System.Windows.Forms.Button
    Friend WithEvents cmbActivityTypes As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNewContactAccount As System.Windows.Forms.Label
    Friend WithEvents pnlNewContactAccount As System.Windows.Forms.Panel
    Friend WithEvents cmbNewContactAccount As System.Windows.Forms.ComboBox
    Friend WithEvents btnSearchAccount As System.Windows.Forms.Button
    Private WithEvents bgFetchAccounts As System.ComponentModel.BackgroundWorker
    Private WithEvents bgFetchContacts As System.ComponentModel.BackgroundWorker
    Private WithEvents bgFetchActivityData As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkNoAccount As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
