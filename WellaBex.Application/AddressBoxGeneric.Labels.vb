' Adds the six caption labels of the address box, covering two address lines, city, province,
' country and zip, as Friend WithEvents fields on a SafeUserControl.
Partial Class AddressBoxGeneric
    Inherits SafeUserControl

    Friend WithEvents lblAddress2 As System.Windows.Forms.Label
    Friend WithEvents lblAddress1 As System.Windows.Forms.Label
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lblProvince As System.Windows.Forms.Label
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblZip As System.Windows.Forms.Label
End Class
