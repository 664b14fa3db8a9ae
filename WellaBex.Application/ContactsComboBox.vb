' Offers only listed contacts, taken from a ContactList.ComboSource created on first use.
' HideNoAccounts and FilterWithAccountID change that source's filters and rebind, and
' SelectContactByEmail selects a contact by email.
Imports WellaBex.BusinessLayer
Imports System.ComponentModel
Public Class ContactsComboBox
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


    ''' <summary>
    ''' HideNoAccount is copied at creation because the HideNoAccounts setter only pushes the value
    ''' into a source that already exists.
    ''' </summary>
    Private Function getCs() As ContactList.ComboSource
        If _cs Is Nothing Then
            _cs = New ContactList.ComboSource
            _cs.HideNoAccount = _hideNoAccounts
        End If
        Return _cs
    End Function
    Protected Overrides Function GetAllItems() As IComboSource
        Return getCs()
    End Function
    Private _cs As ContactList.ComboSource

    <DefaultValue(False)> _
    Public Property HideNoAccounts As Boolean
        Get
            Return _hideNoAccounts
        End Get
        Set(ByVal value As Boolean)
            _hideNoAccounts = value
            If _cs IsNot Nothing Then
                _cs.HideNoAccount = value

                Me.Rebind(False)
            End If
        End Set
    End Property
    Private _hideNoAccounts As Boolean

    Public Shadows ReadOnly Property SelectedItem() As ContactInfo
        Get
            Return MyBase.SelectedItem
        End Get
    End Property


    ''' <summary>
    ''' Emails match case-insensitively through ToLower. The combo value is set to the contact's
    ''' text from GetTextById, no match clears the selection with index -1, and
    ''' FireSelectedIdChanged is raised in both cases.
    ''' </summary>
    Sub SelectContactByEmail(ByVal email As String)

        Dim found As Boolean = False
        For Each item In getCs().Parent

            If item.Email IsNot Nothing AndAlso item.Email.ToLower = email.ToLower Then
                Combo.SelectedValue = DataSource.GetTextById(item.ContactId)
                found = True
                Exit For
            End If
        Next

        If Not found Then
            Combo.SelectedIndex = -1
        End If


        Me.FireSelectedIdChanged()
    End Sub

    Sub FilterWithAccountID(ByVal id As Guid)
        Dim cs = getCs()
        ' An unchanged id returns early, which skips a needless Rebind.
        If cs.ComboFilterAccountID = id Then
            Return
        End If
        cs.ComboFilterAccountID = id
        Me.Rebind(True)

    End Sub

End Class
