' Loads account-wide settings into the form controls when the editor opens and writes them back on
' Save: the financial year, the default country, the default currency format, the contact sort
' order and the security model. Each currency field that can fall back to a default is a nullable
' value paired with a "use default" checkbox. A checked box stands for no value, and the matching
' input is disabled while the box is checked.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData


Public Class AccountSettingsEditor
    Inherits EditorControl

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The stored value is the month the year ends, but the combo shows the month it starts, so
        ' add one and wrap past December: an end of 12 gives 13, which becomes 1 (January), and an
        ' end of 3 gives 4.
        Dim endOfFinancialYear As Integer = Sales.EndOfFinYearInMonth + 1
        If endOfFinancialYear > 12 Then endOfFinancialYear -= 12
        cmbFinYearStarts.SelectedValue = endOfFinancialYear

        cmbCountry.SelectedCode = NamedObject.DefaultCountryCode

        Dim currency As CurrencyFormat = CurrencyFormat.DefaultCurrency
        txtCurrencySymbol.Text = currency.Symbol
        txtDecimalSeparator.Text = currency.DecimalSeparator
        ' A missing value means the default applies; GetValueOrDefault then shows 0 in the
        ' disabled input.
        chkDefaultDecimalPlaces.Checked = Not currency.DecimalPlaces.HasValue
        numDecimalPlaces.Value = currency.DecimalPlaces.GetValueOrDefault
        chkDefaultPositivePattern.Checked = Not currency.PositivePattern.HasValue
        numPositivePattern.SelectedIndex = currency.PositivePattern.GetValueOrDefault
        chkDefaultNegativePattern.Checked = Not currency.NegativePattern.HasValue
        numNegativePattern.SelectedIndex = currency.NegativePattern.GetValueOrDefault

        cmbContactSortMode.SelectedValue = CInt(UserFieldsHelper.GetUserDefinedValueEnum(Of ContactComboSorting)(UserDefinedFieldId.ContactSorting))
        cmbSecurityModel.SelectedValue = CInt(Users.UserSecurityMode)
    End Sub

    Public Overrides Function Save() As Boolean
        ' This reverses the load mapping: a start of 1 gives 0, which wraps to 12, and a start of
        ' 4 gives 3.
        Dim endOfFinancialYear As Integer = CInt(cmbFinYearStarts.SelectedValue) - 1
        If endOfFinancialYear <= 0 Then endOfFinancialYear += 12
        Sales.EndOfFinYearInMonth = endOfFinancialYear

        NamedObject.DefaultCountryCode = cmbCountry.SelectedCode

        ' The format is edited field by field and assigned back at the end, so the DefaultCurrency
        ' setter receives the whole result.
        Dim currency As CurrencyFormat = CurrencyFormat.DefaultCurrency
        If chkDefaultDecimalPlaces.Checked Then
            currency.DecimalPlaces = Nothing
        Else
            currency.DecimalPlaces = numDecimalPlaces.Value
        End If
        If chkDefaultPositivePattern.Checked Then
            currency.PositivePattern = Nothing
        Else
            currency.PositivePattern = numPositivePattern.SelectedIndex
        End If
        If chkDefaultNegativePattern.Checked Then
            currency.NegativePattern = Nothing
        Else
            currency.NegativePattern = numNegativePattern.SelectedIndex
        End If
        currency.DecimalSeparator = txtDecimalSeparator.Text
        currency.Symbol = txtCurrencySymbol.Text
        CurrencyFormat.DefaultCurrency = currency

        ' The combo holds integer values, so the selection is cast back to the enum before
        ' storing.
        UserFieldsHelper.SetUserDefinedValueEnum(Of ContactComboSorting)(UserDefinedFieldId.ContactSorting, CType(CInt(cmbContactSortMode.SelectedValue), ContactComboSorting))

        Users.UserSecurityMode = CType(CInt(cmbSecurityModel.SelectedValue), UserSecurityMode)
        ' The base save runs only after every setting above is written, and True is returned
        ' without checking its result.
        MyBase.Save()

        Return True
    End Function

    ''' <summary>
    ''' While the box is checked, the number input is ignored at Save because Nothing is stored
    ''' instead.
    ''' </summary>
    Private Sub chkDefaultDecimalPlaces_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultDecimalPlaces.CheckedChanged
        numDecimalPlaces.Enabled = Not chkDefaultDecimalPlaces.Checked
    End Sub

    Private Sub chkDefaultPositivePattern_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultPositivePattern.CheckedChanged
        numPositivePattern.Enabled = Not chkDefaultPositivePattern.Checked
    End Sub

    Private Sub chkDefaultNegativePattern_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultNegativePattern.CheckedChanged
        numNegativePattern.Enabled = Not chkDefaultNegativePattern.Checked
    End Sub
End Class
