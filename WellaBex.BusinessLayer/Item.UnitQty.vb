' Builds the selectable product quantity units, pairing each UnitQtyMode with a localized
' description filled in from the same format string, a formatted quantity factor and a name.
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData

Partial Public Class Item
  Inherits CslaBusinessBase(Of Item)
  Implements IRefreshableObject
  Implements CommonData.IHasAuditInfo

#Region " Enumerators "

  ''' <summary>
  ''' Enumerates product units.
  ''' </summary>
  Public Shared ReadOnly Iterator Property EnumUnitQty() As IEnumerable(Of KeyValuePair(Of UnitQtyMode, String))
    Get
      ' Kg always comes first, described with a fixed factor of 1 and its database name.
      Yield New KeyValuePair(Of UnitQtyMode, String)(UnitQtyMode.Kg, String.Format(LocaleHelper.GetString("UnitQtyFormatDesc"), WellaBex.CommonData.Extensions.FormatNumber(1), UnitQtyMode.Kg.GetDbName))

      For Each unit In UnitBuilder.List
        ' Each listed unit follows in list order, using its own QtyFactor and DisplayName.
        Yield New KeyValuePair(Of UnitQtyMode, String)(unit.Key, String.Format(LocaleHelper.GetString("UnitQtyFormatDesc"), WellaBex.CommonData.Extensions.FormatNumber(unit.Value.QtyFactor), unit.Value.DisplayName))
      Next
    End Get
  End Property

#End Region

End Class
