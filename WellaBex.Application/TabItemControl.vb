''' <summary>
''' One field of a custom tab row in TabDataForm: the column's caption and a box for its value.
''' FieldID and Id say which tab column the value belongs to.
''' </summary>
Public Class TabItemControl
    Inherits SafeUserControl

    Friend WithEvents lblColumnName As System.Windows.Forms.Label
    Friend WithEvents txtData As Janus.Windows.GridEX.EditControls.EditBox

    Private _fieldID As Guid
    Private _id As Integer

    Public Sub New()
        lblColumnName = New System.Windows.Forms.Label()
        lblColumnName.AutoEllipsis = True
        lblColumnName.Location = New System.Drawing.Point(3, 6)
        lblColumnName.Size = New System.Drawing.Size(120, 14)
        lblColumnName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        txtData = New Janus.Windows.GridEX.EditControls.EditBox()
        txtData.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        txtData.Location = New System.Drawing.Point(128, 3)
        txtData.Size = New System.Drawing.Size(240, 20)
        txtData.TabIndex = 0
        Me.Controls.Add(lblColumnName)
        Me.Controls.Add(txtData)
        Me.Size = New System.Drawing.Size(380, 27)
        Me.Name = "TabItemControl"
    End Sub

    ''' <summary>The custom field the column holds; Guid.Empty for a plain text column.</summary>
    Public Property FieldID() As Guid
        Get
            Return _fieldID
        End Get
        Set(ByVal value As Guid)
            _fieldID = value
        End Set
    End Property

    ''' <summary>The tab column's number.</summary>
    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Public Property ColumnName() As String
        Get
            Return lblColumnName.Text
        End Get
        Set(ByVal value As String)
            lblColumnName.Text = value
        End Set
    End Property

    ''' <summary>The value typed for the column.</summary>
    Public Property Data() As String
        Get
            Return txtData.Text
        End Get
        Set(ByVal value As String)
            txtData.Text = value
        End Set
    End Property

End Class
