' Wraps a Janus checked combo so callers can fill its drop-down with name/ID pairs and read back
' the checked IDs as Guids. The constructor builds three columns: a checkbox selector, a visible
' name column and a hidden ID column that serves as the value member. SetItems rebuilds the
' unbound rows and clears every check. SelectedIds casts the checked values back to Guid, and
' OnDropDown resizes the list to the combo before it opens.
Imports Janus.Windows.GridEX.EditControls

''' <summary>
''' Derives from CheckedComboBox to present list and values that are Name - ID pair
''' </summary>
Class CheckedNamesCombo
    Inherits Janus.Windows.GridEX.EditControls.CheckedComboBox


    ''' <summary>
    ''' Assignes list of objects to the combo.
    ''' </summary>
    Public Sub SetItems(Of T As IHasId)(ByVal items As IEnumerable(Of T))
        ' Projects each item into a NameWithId and hands the array to the other overload.
        SetItems(items.Select(Function(x) New NameWithId(x)).ToArray)
    End Sub

    Private _items As NameWithId()

    ''' <summary>
    ''' Assignes list of objects to the combo.
    ''' </summary>
    Public Sub SetItems(ByVal items As NameWithId())
        _items = items
        Me.DropDownList.BoundMode = Janus.Windows.GridEX.BoundMode.Unbound
        Me.DropDownList.ClearItems()
        For Each i As NameWithId In items
            ' Row values follow the column order set up in New: the unchecked flag, then the name,
            ' then the ID.
            Me.DropDownList.AddItem(New Object() {False, i.Name, i.Id})
        Next
        ' Clears checks so nothing checked before the reload carries over.
        UncheckAll()
    End Sub

    Public ReadOnly Property SelectedIds As Guid()
        Get
            If Me.CheckedValues Is Nothing Then Return Nothing
            ' Returns Nothing rather than an empty array when nothing is reported checked, so
            ' callers must test for Nothing; the cast works because the ID column holds
            ' NameWithId.Id values.
            Return Me.CheckedValues.Cast(Of Guid).ToArray
        End Get
    End Property

    Public Sub New()
        Dim col As Janus.Windows.GridEX.GridEXColumn
        With Me
            col = .DropDownList.Columns.Add("selector")
            col.ActAsSelector = True
            col.AllowSize = False
            col.ColumnType = Janus.Windows.GridEX.ColumnType.CheckBox
            col.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Unbound
            col.Width = 20

            col = .DropDownList.Columns.Add("Name")
            col.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.UnboundFetch
            col.DataMember = "Name"
            col.AllowSize = False

            .DropDownList.Columns.Add("ID").Visible = False
            .DropDownValueMember = "ID"
            .DropDownDisplayMember = "Name"
        End With
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        Me.DropDownList.Width = Me.Width
        ' The name column takes the width left after the selector; a 200-pixel combo gives 200 -
        ' 20 = 180.
        Me.DropDownList.Columns(1).Width = Me.DropDownList.Width - Me.DropDownList.Columns(0).Width
        MyBase.OnDropDown(e)
    End Sub
End Class
