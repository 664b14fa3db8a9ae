Imports WellaBex.BusinessLayer
Imports System.ComponentModel
Imports WellaBex.IntegrationServices

''' <summary>
''' This combobox will load always all items even if only a few are being displayed. The decision to show
''' all items is made by the business logic or the source( which is a reason why it is useful to expose an ienumerable interface).
''' </summary>
''' <remarks>
''' Everytime the collection changes, the list also resets and there can be layout flickering.
''' </remarks>
Public Class CampaignComboBox
    Inherits JanusComboBox

    Public Sub New()

        AllowNotInList = False
    End Sub

    <DefaultValue(False)> _
    Public Overloads Property AllowNotInList As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(value As Boolean)
            MyBase.AllowNotInList = value
        End Set
    End Property

    Private _cs As Campaigns
    ''' <summary>
    ''' The campaign list is fetched once from the global cache and then reused.
    ''' </summary>
    Private Function getCs() As Campaigns
        If _cs Is Nothing Then
            _cs = GlobalCache.Instance.GetCampaignList
        End If
        Return _cs
    End Function


    Protected Overrides Function GetAllItems() As IComboSource
        ' If the fetch throws, this returns the stored list. That is Nothing until one fetch has
        ' succeeded, and later calls retry the fetch.
        Try
            Return getCs()
        Catch
            Return _cs
        End Try

    End Function

    Public Shadows ReadOnly Property SelectedItem() As Campaign
        Get
            Return MyBase.SelectedItem
        End Get
    End Property

End Class
