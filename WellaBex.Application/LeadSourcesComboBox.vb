' Lists the enabled lead sources from GlobalCache and, unlike the base combo, rejects typed text
' that matches no item by default.
#Region "Imports"

Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

#End Region

Public Class LeadSourcesComboBox : Inherits JanusComboBox

#Region "Constructor / Destructor"

    Public Sub New()
        MyBase.New()

        AllowNotInList = False
    End Sub

#End Region

    ''' <summary>
    ''' Shadows AllowNotInList only to give the designer a False default matching the constructor;
    ''' reads and writes pass to the base.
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
        Return GlobalCache.Instance.GetLeadSourcesEnabled()
    End Function

#End Region

End Class
