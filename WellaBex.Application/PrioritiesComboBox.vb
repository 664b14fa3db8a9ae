' Shows a fixed drop-down list of three priorities in a two-column grid whose first column holds
' an icon. The rows come from a DataTable built in the constructor, and the Priority column
' supplies the value. LoadingRow sets each row's image index from its priority text.
#Region "Imports"

Imports Janus.Windows.GridEX

#End Region

Public Partial Class PrioritiesComboBox : Inherits Janus.Windows.GridEX.EditControls.MultiColumnCombo

#Region "Constructor / Destructor"

    Public Sub New()
        MyBase.New()

        Me.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        Me.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.DropDownList.ColumnAutoResize = True
        Me.DropDownList.GridLines = Janus.Windows.GridEX.GridLines.Horizontal
        Me.DropDownList.ColumnHeaders = InheritableBoolean.True

        Me.DropDownList.ReplaceValues = True
        Me.DropDownList.ValueMember = "Priority"
        AddHandler Me.DropDownList.LoadingRow, AddressOf LoadingRow

        ' Keyed "Image" so LoadingRow can find its cell; it is fixed at 22 pixels wide and
        ' excluded from sizing, sorting and grouping.
        Dim imageColumn As GridEXColumn = Me.DropDownList.Columns.Add("", ColumnType.Image, EditType.NoEdit)
        imageColumn.BoundMode = ColumnBoundMode.Bound

        imageColumn.Key = "Image"

        imageColumn.AllowSize = False
        imageColumn.AllowSort = False
        imageColumn.AllowGroup = False
        imageColumn.Width = 22

        Dim textColumn As GridEXColumn = Me.DropDownList.Columns.Add("", ColumnType.Text, EditType.NoEdit)

        textColumn.DataMember = "Priority"

        textColumn.Key = "Priority"

        Me.DropDownList.ImageColumn = imageColumn


        Dim dt As DataTable
        dt = New DataTable
        dt.Columns.Add("Priority")
        dt.Columns.Add("Image", GetType(Integer), "")

        ' Medium has no image value; High and Low carry the same indexes, 0 and 1, that LoadingRow
        ' assigns.
        dt.Rows.Add("Medium")
        dt.Rows.Add("High", 0)
        dt.Rows.Add("Low", 1)

        Me.DropDownList.DataSource = dt
    End Sub

#End Region

#Region " Data Binding "
    Private Sub LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs)
        Dim p As String = CType(e.Row.Cells("Priority").Value, String)

        ' Any other text, such as Medium, leaves the image index unchanged.
        Select Case p
            Case "High"
                e.Row.Cells("Image").ImageIndex = 0
            Case "Low"
                e.Row.Cells("Image").ImageIndex = 1
        End Select
    End Sub
#End Region

End Class
