' Presents a fixed set of categories as a drop-down list with an icon beside each name. The
' constructor builds an image column, a visible Category text column and a hidden CategoryId
' column, then binds the drop-down to the DataTable from CreateDataSource. LoadingRow picks each
' row's image from its CategoryId, and CategoryId is the combo's value.
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Public Class CategoriesComboBox

    ''' <summary>
    ''' Hidden from designer serialization so a design-time selection is not written into the form's
    ''' generated code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property SelectedIndex() As Integer
        Get
            Return MyBase.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            MyBase.SelectedIndex = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property SelectedItem() As Object
        Get
            Return MyBase.SelectedItem
        End Get
        Set(ByVal value As Object)
            MyBase.SelectedItem = value
        End Set
    End Property


    Sub New()
        ComboStyle = ComboStyle.DropDownList
        VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        InitializeComponent()
        With Me.DropDownList
            .ColumnAutoResize = True
            .GridLines = Janus.Windows.GridEX.GridLines.None
            .ColumnHeaders = Janus.Windows.GridEX.InheritableBoolean.False
            .ReplaceValues = True
            ' Must match both the DataTable column name and the hidden column's DataMember, so the
            ' combo's value is the integer id, not the displayed text.
            .ValueMember = "CategoryId"


            AddHandler .LoadingRow, AddressOf LoadingRow
            With .Columns.Add("", ColumnType.Image)
                .BoundMode = ColumnBoundMode.Bound
                .Key = "Image"
                .AllowSize = False
                .AllowSort = False
                .AllowGroup = False
                .Width = 22
            End With
            With .Columns.Add("", ColumnType.Text)
                .DataMember = "Category"
                .Key = "Category"
            End With
            With .Columns.Add("", ColumnType.Text)
                .Visible = False
                .DataMember = "CategoryId"
                .Key = "CategoryId"
            End With
            ' Looks the column up by the key "Image" set above, so that key and this lookup must
            ' change together.
            .ImageColumn = CType(DropDownList.Columns("Image"), Janus.Windows.GridEX.GridEXColumn)
            .DataSource = CreateDataSource()


        End With
    End Sub
    Public Shared Function CreateDataSource() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Category")
        dt.Columns.Add("CategoryId", GetType(Integer), "")
        ' The blank row with id 0 gives an empty choice, and LoadingRow assigns it no image.
        dt.Rows.Add("", 0)
        dt.Rows.Add("Ideas", 1)
        dt.Rows.Add("Customer Related", 2)
        dt.Rows.Add("Personal", 3)
        dt.Rows.Add("Strategies", 4)
        dt.Rows.Add("Presentation", 5)
        Return dt
    End Function

    Private Sub LoadingRow(ByVal sender As Object, ByVal e As RowLoadEventArgs)
        ' Each id n from 1 to 5 maps to image index n - 1; for example, Personal (3) gets index 2.
        ' Any other id, such as the blank row's 0, keeps the cell's default image.
        Select Case CInt(e.Row.Cells("CategoryId").Value)
            Case 1
                e.Row.Cells("Image").ImageIndex = 0
            Case 2
                e.Row.Cells("Image").ImageIndex = 1
            Case 3
                e.Row.Cells("Image").ImageIndex = 2
            Case 4
                e.Row.Cells("Image").ImageIndex = 3
            Case 5
                e.Row.Cells("Image").ImageIndex = 4
        End Select
    End Sub
End Class
