' Lists the enabled sales stages and, by default, rejects typed text that matches no stage.
#Region "Imports"

Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

#End Region

Public Class SalesStagesComboBox : Inherits JanusComboBox

    Public Sub New()
        AllowNotInList = False
    End Sub

    <DefaultValue(False)>
    Public Shadows Property AllowNotInList As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(value As Boolean)
            MyBase.AllowNotInList = value
        End Set
    End Property

    Private orgStages As SalesStages
    Private clonedStages As SalesStages

    ''' <summary>
    ''' Copies the stage list from GlobalCache and sets "(all stages)" as DefaultValueText on the
    ''' copy, not on the cached instance. The copy is rebuilt only when the cache returns a
    ''' different object, compared by reference.
    ''' </summary>
    Protected Overrides Function GetAllItems() As IComboSource
        Dim stages As SalesStages = GlobalCache.Instance.GetSaleStagesEnabled()

        If stages IsNot orgStages Then
            orgStages = stages
            clonedStages = New SalesStages(orgStages)
            clonedStages.DefaultValueText = "(all stages)"
        End If

        Return clonedStages
    End Function

End Class
