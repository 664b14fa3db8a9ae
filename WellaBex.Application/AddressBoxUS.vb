' Edits a postal address. Its text boxes and country combo are read into a ContactAddress and
' filled from one through DefaultAddress. Two properties size the caption and gap panels, and
' after any field validates the control calls Validate(False).
Imports System.ComponentModel
Imports WellaBex.BusinessLayer

Public Class AddressBoxUS
    Inherits SafeUserControl
    Implements IHasDefaultAddress


    ''' <summary>
    ''' DefaultValue only tells the designer which width not to serialize; the real width always
    ''' comes from pnlCaptions.
    ''' </summary>
    <DefaultValue(60)> Public Property CaptionsWidth() As Integer
        Get
            Return pnlCaptions.Width
        End Get
        Set(ByVal value As Integer)
            pnlCaptions.Width = value
        End Set
    End Property

    <DefaultValue(10)> Public Property CaptionsGap() As Integer
        Get
            Return pnlGap.Width
        End Get
        Set(ByVal value As Integer)
            pnlGap.Width = value
        End Set
    End Property

    Public Property DefaultAddress() As BusinessLayer.ContactAddress Implements BusinessLayer.IHasDefaultAddress.DefaultAddress
        Get
            ' Each read builds a new ContactAddress, so editing the returned object leaves the
            ' fields unchanged until it is assigned back.
            Return New ContactAddress With {.Address1 = txtAddress1.Text, _
                                            .Address2 = txtAddress2.Text, _
                                            .City = txtCity.Text, _
                                            .Country = cmbCountry.SelectedCode, _
                                            .State = txtState.Text, _
                                            .Zip = txtZip.Text}
        End Get
        Set(ByVal value As BusinessLayer.ContactAddress)
            ' The value must not be Nothing, since its members are read directly.
            txtAddress1.Text = value.Address1
            txtAddress2.Text = value.Address2
            txtCity.Text = value.City
            cmbCountry.SelectedCode = value.Country
            txtState.Text = value.State
            txtZip.Text = value.Zip
        End Set
    End Property

    ''' <summary>
    ''' One handler serves all six fields and runs after each passes its own validation.
    ''' </summary>
    Private Sub txtAddress1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAddress1.Validated, txtAddress2.Validated, _
        txtCity.Validated, txtState.Validated, txtZip.Validated, cmbCountry.Validated
        Validate(False)
    End Sub
End Class
