''' <summary>
''' The fields of one account branch on BranchesDataForm: the account it belongs to (read only),
''' branch name, phone and address. BranchesDataForm binds the text boxes.
''' </summary>
Public Class BranchDataControl
    Inherits SafeUserControl

    Friend WithEvents txtAccountName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtPhone As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtAddress1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtAddress2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtCity As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtState As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtZip As Janus.Windows.GridEX.EditControls.EditBox

    Private Const LabelWidth As Integer = 80
    Private Const RowHeight As Integer = 25

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Dim row As Integer = 0
        txtAccountName = AddRow("Account:", row, 0) : row += 1
        txtAccountName.ReadOnly = True
        txtName = AddRow("Branch:", row, 1) : row += 1
        txtPhone = AddRow("Phone:", row, 2) : row += 1
        txtAddress1 = AddRow("Address 1:", row, 3) : row += 1
        txtAddress2 = AddRow("Address 2:", row, 4) : row += 1
        txtCity = AddRow("City:", row, 5) : row += 1
        txtState = AddRow("State:", row, 6) : row += 1
        txtZip = AddRow("Zip:", row, 7) : row += 1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "BranchDataControl"
        Me.Size = New System.Drawing.Size(402, row * RowHeight + 10)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>A caption and a text box filling the rest of the row.</summary>
    Private Function AddRow(ByVal caption As String, ByVal row As Integer, ByVal tabIndex As Integer) As Janus.Windows.GridEX.EditControls.EditBox
        Dim top As Integer = 5 + row * RowHeight
        Dim label As New System.Windows.Forms.Label()
        label.AutoSize = True
        label.Location = New System.Drawing.Point(3, top + 3)
        label.Text = caption
        Dim box As New Janus.Windows.GridEX.EditControls.EditBox()
        box.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        box.Location = New System.Drawing.Point(LabelWidth + 6, top)
        box.Size = New System.Drawing.Size(402 - LabelWidth - 12, 20)
        box.TabIndex = tabIndex
        box.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        Me.Controls.Add(label)
        Me.Controls.Add(box)
        Return box
    End Function

End Class
