' A Janus combo box over the cached account list that by default rejects text not in the list. One
' combo source is built on first use and reused. InitForContactID filters that source by contact
' and reports whether more than one item remains.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.EditControls
Imports System.ComponentModel

Public Class AccountsComboBox
    Inherits JanusComboBox

    Sub New()
        AllowNotInList = False
    End Sub

    <DefaultValue(False)> _
    Public Overloads Property AllowNotInList() As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(ByVal value As Boolean)
            MyBase.AllowNotInList = value
        End Set
    End Property

    Dim _cs As IAccountListCompanion

    Protected Overrides Function GetAllItems() As IComboSource
        If _cs Is Nothing Then
            _cs = GlobalCache.Instance.GetAccountList.CreateComboSource()
        End If
        Return _cs
    End Function

    Public Function InitForContactID(ByVal id As Guid) As Boolean
        GetAllItems()
        ' Rebinds only when the contact filter actually changes.
        If _cs.ComboFilterContactID <> id Then
            _cs.ComboFilterContactID = id
            Rebind(False)
        End If
        Dim cs As IComboSource = GetAllItems()
        Dim l = cs.GetObjectItems().Take(2)
        Return l.Count > 1
    End Function
End Class
