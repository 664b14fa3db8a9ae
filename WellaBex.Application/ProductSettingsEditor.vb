' Shows a product's unit-quantity settings in a check box and three text boxes, and writes them
' back on save. OnLoad copies the item's UnitQtyParameters into the controls, and Save builds a
' new UnitQtyParameters from them before the base save runs.
Imports WellaBex.BusinessLayer

Public Class ProductSettingsEditor

    Private Sub chkUseUnitQty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseUnitQty.CheckedChanged
        ' The panel can be used only while the option is checked; this also runs when OnLoad
        ' changes Checked, so the panel follows the loaded value.
        pnlUnitQty.Enabled = chkUseUnitQty.Checked
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Dim unitQtyProperties As UnitQtyParameters = Item.UnitQtyParameters
        chkUseUnitQty.Checked = unitQtyProperties.Enabled
        txtSelectorChoiceLabel.Text = unitQtyProperties.ComboChoice
        txtUnitQtyLabel.Text = unitQtyProperties.Label
        txtSelectorLabel.Text = unitQtyProperties.ComboLabel
    End Sub

    Public Overrides Function Save() As Boolean
        ' The stored parameters are replaced by a new object rather than edited in place. This is
        ' assigned before MyBase.Save so that the base save sees the new values.
        Item.UnitQtyParameters = New UnitQtyParameters With {
                .Enabled = chkUseUnitQty.Checked,
                .ComboChoice = txtSelectorChoiceLabel.Text,
                .Label = txtUnitQtyLabel.Text,
                .ComboLabel = txtSelectorLabel.Text
                }

        Return MyBase.Save()
    End Function

End Class
