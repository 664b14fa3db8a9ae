' Lists the enabled products from Products.GetProductsEnabled and, by default, rejects typed text
' that matches no product.
#Region "Imports"

Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

#End Region

Public Class ProductsComboBox : Inherits JanusComboBox

#Region "Constructor / Destructor"

    Public Sub New()
        MyBase.New()
        AllowNotInList = False
    End Sub

#End Region

    ''' <summary>
    ''' Shadows AllowNotInList only so the designer's default, False, matches the constructor; the
    ''' value is stored in the base.
    ''' </summary>
    <DefaultValue(False)>
    Public Shadows Property AllowNotInList As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(value As Boolean)
            MyBase.AllowNotInList = value
        End Set
    End Property

#Region " Data Binding "

    Protected Overrides Function GetAllItems() As IComboSource
        Return Products.GetProductsEnabled()
    End Function

#End Region

End Class
