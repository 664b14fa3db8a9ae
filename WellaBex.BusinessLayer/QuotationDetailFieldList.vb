Imports Csla
Imports System
Imports WellaBex.DataLayer

#Region " Business Methods "


#End Region

#Region " Validation Rules "


#End Region

#Region " Data Access "


#End Region
