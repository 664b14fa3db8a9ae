' Wraps a group box of login fields for forms: Caption retitles the frame, UserName reads the
' trimmed name box, and Password converts the password box text to and from UserPassword.
Imports System.ComponentModel
Imports WellaBex.BusinessLayer

Public Class UserPasswordControl

    Private _caption As String = "Login"
    <DefaultValue("Login")> _
    Public Property Caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
            Me.gbFrame.Text = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property UserName() As String
        Get
            ' Reads are trimmed, so "  ann " comes back as "ann", but writes are stored untrimmed.
            Return Me.txtUserName.Text.Trim
        End Get
        Set(ByVal value As String)
            Me.txtUserName.Text = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Password() As UserPassword
        Get
            ' Each read builds a fresh UserPassword from the current text.
            Return New UserPassword(Me.txtPassword.Text)
        End Get
        Set(ByVal value As UserPassword)
            Me.txtPassword.Text = value.Plain
        End Set
    End Property
End Class
