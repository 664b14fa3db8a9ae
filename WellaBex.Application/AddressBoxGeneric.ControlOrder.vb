' Gives two fixed tab orders for the same six address-entry controls, one led by the country
' selector and one led by the province combo. Both are private lazy iterators that differ only in
' where the country and province controls sit.
Imports System.Collections.Generic

Imports System.Windows

Imports WellaBex.Windows.Desktop.ObjectFactories


Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData.MetaData.LookupLists

Imports WellaBex.BusinessLayer.Interfaces.Services

Imports System.ComponentModel.Design.ObjectSelectorEditor

Imports WellaBex.WinControls.Integration
Imports WellaBex.WinControls.JanusControls

Imports System.Windows.Forms.Binding
Imports Janus.Windows.GridEX

Imports WellaBex.BusinessLayer.Extensions

Imports WellaBex.CommonData.Objects

Partial Public Class AddressBoxGeneric

    Implements IHasDefaultAddress

#Region " Private Members "

#End Region

    ''' <summary>
    ''' Country comes first, followed by the two street lines, then city, province and zip, so the
    ''' province is chosen after the country is known.
    ''' </summary>
    Private Iterator Function EnumerateCountryFirstControls() As IEnumerable(Of System.Windows.Forms.Control)

        Yield CountrySelector
        Yield txtAddress1
        Yield txtAddress2
        Yield txtCity
        Yield cmbProvince
        Yield txtZip

    End Function

    ''' <summary>
    ''' Province comes first here and country moves to the very end, while the street lines, city
    ''' and zip keep their relative order.
    ''' </summary>
    Private Iterator Function EnumerateProvinceFirstControls() As IEnumerable(Of System.Windows.Forms.Control)

        Yield cmbProvince
        Yield txtAddress1
        Yield txtAddress2
        Yield txtCity
        Yield txtZip
        Yield CountrySelector

    End Function

End Class
