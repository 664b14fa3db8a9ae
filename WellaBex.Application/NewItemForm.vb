' Moves an Item's values into the form's input controls and back again. The constructor fills the
' unit quantity mode combo and sets two labels from Item's default parameters. ShowItem loads an
' existing item into the controls. UpdateItem writes the control values onto the item it is given,
' converting numbers to Decimal or Single.
Imports WellaBex.BusinessLayer

Public Class NewItemForm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim defSettings As UnitQtyParameters = Item.UnitQtyParameters
        ' Fill Combos
        ' Unit Qty Mode
        Me.cboUnitQtyMode.Items.Clear()
        ' Each mode is added with its display text and its enum value, so the enum value can be
        ' used to select an entry.
        For Each Kvp As KeyValuePair(Of UnitQtyMode, String) In Item.ListAllUnitQtyModes()
            Me.cboUnitQtyMode.Items.Add(Kvp.Value, Kvp.Key)
        Next
        Me.lblUnitQty.Text = defSettings.Label
        Me.lblUnitQtyMode.Text = defSettings.ComboLabel

    End Sub
    Public Sub ShowItem(ByVal editItem As Item)
        With Me
            .txtNumber.Text = editItem.Number
            .txtName.Text = editItem.Name
            .txtDescription.Text = editItem.Description
            .txtCost.Value = editItem.Cost
            .txtPrice.Value = editItem.Price
            .txtWeight.Value = editItem.Weight
            .txtUofM.Text = editItem.UofM
            .chkNotTax.Checked = editItem.NotTax
            .txtCommission.Value = editItem.CommissionRate
            .txtUnitQty.Value = editItem.UnitQty
            ' The selection is made by value, so it depends on the mode keys added in the
            ' constructor.
            .cboUnitQtyMode.SelectedValue = editItem.UnitQtyModeID
        End With
    End Sub

    Public Sub UpdateItem(ByVal newItem As Item)
        With Me
            newItem.Number = .txtNumber.Text
            newItem.Name = .txtName.Text
            newItem.Description = .txtDescription.Text
            newItem.Cost = CDec(.txtCost.Value)
            newItem.Price = CDec(.txtPrice.Value)
            newItem.Weight = Convert.ToSingle(.txtWeight.Value)
            newItem.UofM = .txtUofM.Text
            newItem.NotTax = .chkNotTax.Checked
            newItem.CommissionRate = CDec(.txtCommission.Value)
            newItem.UnitQty = Convert.ToSingle(.txtUnitQty.Value)
            ' If SelectedValue is Nothing, CType gives the enum's zero value.
            newItem.UnitQtyModeID = CType(.cboUnitQtyMode.SelectedValue, UnitQtyMode)
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

    End Sub
End Class
