' Adds SafeDataReader extension methods that read a named column as a nullable Date or Decimal,
' returning Nothing when the column holds DBNull instead of a value.
Option Explicit On
Option Strict On

Imports System.Runtime.CompilerServices

Public Module DataExtensions

    <Extension()> _
    Public Function GetNullDateTime(ByVal dr As Csla.Data.SafeDataReader, ByVal name As String) As Date?
        If dr.IsDBNull(name) Then Return Nothing
        Return dr.GetDateTime(name)
    End Function

    <Extension()> _
    Public Function GetNullDecimal(ByVal dr As Csla.Data.SafeDataReader, ByVal name As String) As Decimal?
        If dr.IsDBNull(name) Then Return Nothing
        Return dr.GetDecimal(name)
    End Function

End Module
