' Keeps an account combo box and a contact combo box consistent with each other. When the account
' changes, the contact list is filtered to that account and AfterContactFiltered is raised. When
' the focused contact box picks a contact unrelated to the account, the account switches to the
' contact's account and both bindings are pushed. AfterAccountAndContactAdjusted is raised once
' per selection cycle, tracked by cmbContactFired, and isInBinding suppresses the correction and
' the cycle reset.
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.BusinessLayer

Public Class AccountContactComboBinder
    Inherits ComponentModel.Component
    Private WithEvents cmbAccount As AccountsComboBox
    Private WithEvents cmbContact As ContactsComboBox
    Private cmbContactFired As Boolean
    Private isInBinding As Boolean

    Public Sub New()
        'Intentionally left blank
    End Sub

    Public Property Account() As AccountsComboBox
        Get
            Return cmbAccount
        End Get
        Set(ByVal value As AccountsComboBox)
            cmbAccount = value
        End Set
    End Property

    Public Property Contact() As ContactsComboBox
        Get
            Return cmbContact
        End Get
        Set(ByVal value As ContactsComboBox)
            cmbContact = value
        End Set
    End Property

    Public Sub New(ByVal account As AccountsComboBox, ByVal contact As ContactsComboBox)
        cmbAccount = account
        cmbContact = contact
    End Sub


    Private Sub cmbAccount_SelectedIdChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAccount.SelectedIdChanged
        ' Outside binding, each account change starts a new cycle; during binding the flag is
        ' kept, so an event already raised from the contact side is not repeated.
        If Not isInBinding Then Me.cmbContactFired = False
        If cmbContact IsNot Nothing Then
            cmbContact.FilterWithAccountID(cmbAccount.SelectedId)
            RaiseEvent AfterContactFiltered(Me, EventArgs.Empty)
        End If
        If Not cmbContactFired Then
            RaiseEvent AfterAccountAndContactAdjusted(Me, EventArgs.Empty)
            Me.cmbContactFired = True
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when a contact and an account are selected and Relationship.IsRelated
    ''' rejects them. For example, with account A and a contact of account B, a related pair falls
    ''' through to the default False and an unrelated pair gives True. With no account but a contact
    ''' that has one, the account is filled in and False is returned.
    ''' </summary>
    Function DetectAccountUnrelated() As Boolean
        If cmbAccount Is Nothing Then Return False
        Dim ctc = cmbContact.SelectedItem
        If ctc Is Nothing Then Return False
        Dim selectedID = cmbAccount.SelectedId
        If selectedID = Guid.Empty AndAlso ctc.AccountId = Guid.Empty Then
            Return False
        End If
        If selectedID = ctc.AccountId Then Return False
        If selectedID = Guid.Empty AndAlso ctc.AccountId <> Guid.Empty Then
            selectedID = ctc.AccountId
            cmbAccount.SelectedId = selectedID
            Return False
        ElseIf selectedID = Guid.Empty OrElse Not Relationship.IsRelated(ctc, selectedID) Then
            Return True
        End If
    End Function

    Public Sub EnableUserUpdates(ByVal enableUpdates As Boolean)
        isInBinding = Not enableUpdates
    End Sub

    Private Sub cmbContact_SelectedIdChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContact.SelectedIdChanged
        ' Only user edits in the focused contact box are corrected, and isInBinding blocks
        ' re-entry while the account is being changed.
        If DetectAccountUnrelated() AndAlso Not isInBinding AndAlso cmbContact.Focused Then
            isInBinding = True
            Try
                cmbContact.PushDataBinding()
                cmbAccount.SelectedId = cmbContact.SelectedItem.AccountId
                cmbAccount.PushDataBinding()
                RaiseEvent AfterAccountAndContactAdjusted(Me, EventArgs.Empty)
            Finally
                isInBinding = False
            End Try
        Else
            RaiseEvent AfterAccountAndContactAdjusted(Me, EventArgs.Empty)
        End If
        Me.cmbContactFired = True
    End Sub
    Protected Overrides ReadOnly Property CanRaiseEvents() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Event AfterContactFiltered As EventHandler
    Public Event AfterAccountAndContactAdjusted As EventHandler
End Class
