' Sets up an address filter dialog. On load it fills the state list with the provinces of the
' default country, sorted by code. The checkbox handlers keep the dependent controls enabled or
' disabled to match each other. OK saves the application settings and closes the form.
Imports WellaBex.BusinessLayer

Public Class frmAddressFilter

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)

        Dim currCountryCode As String = NamedObject.DefaultCountryCode
        ' With no default country the state group is disabled and the state list stays empty.
        If String.IsNullOrEmpty(currCountryCode) Then
            GroupBoxState.Enabled = False
        Else
            'get all states for country
            Dim dataSource As NamedObjects = GlobalCache.Instance.GetNamedObjects(CommonData.ObjectTypeID.ProvinceID)
            ' Only provinces whose SourceID equals the country code are kept.
            Dim objects = From x As NamedObject In dataSource Where x.SourceID = currCountryCode Order By x.Code
            For Each o As NamedObject In objects
                cboStates.Items.Add(o.Name, o.Code)
            Next
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        My.Settings.Save()
        Me.Close()
    End Sub

    Sub EnableOk()
        ' OK is disabled only while centering by address with an empty address, so an unchecked
        ' box with empty text still allows OK.
        btnOK.Enabled = Not (chkCenterByAddress.Checked AndAlso String.IsNullOrEmpty(txtAddress.Text))
    End Sub

    Private Sub txtAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress.TextChanged
        Me.EnableOk()
    End Sub

    Private Sub chkFilterByDistance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilterByDistance.CheckedChanged
        ' The distance group needs both boxes checked, so this line is repeated in the address
        ' handler.
        grpFilterByDistance.Enabled = chkFilterByDistance.Checked AndAlso chkCenterByAddress.Checked
    End Sub

    Private Sub chkCenterByAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCenterByAddress.CheckedChanged
        grpFilterByDistance.Enabled = chkFilterByDistance.Checked AndAlso chkCenterByAddress.Checked
        chkFilterByDistance.Enabled = chkCenterByAddress.Checked
        txtAddress.Enabled = chkCenterByAddress.Checked
        Me.EnableOk()
    End Sub

End Class
