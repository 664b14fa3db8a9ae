' Lets the user edit WCF hosting settings in a registry key opened through WcfHelper: they are
' loaded when the form opens and saved on OK.
Imports Microsoft.Win32
Imports WellaBex.WCF

Public Class frmConfigureWcfHosting
    Private Sub lnkSetPreferenceHttp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetPreferenceHttp.LinkClicked
        txtPreference.Text = "WSHttpBinding,NetNamedPipeBinding"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' When OpenKey returns Nothing, the boxes keep their designer text; a missing value comes
        ' back as Nothing and leaves its box empty.
        Using regKey = WcfHelper.OpenKey(False)
            If regKey IsNot Nothing Then
                txtNetPipe.Text = CStr(regKey.GetValue("root_NetNamedPipeBinding"))
                txtHttp.Text = CStr(regKey.GetValue("root_WSHttpBinding"))
                txtPreference.Text = CStr(regKey.GetValue("PreferenceOrder"))
            End If
        End Using

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Writes the same three value names that OnLoad reads, so saved edits appear the next time
        ' the form opens.
        Using regKey = WcfHelper.OpenKey(True, True)
            regKey.SetValue("root_NetNamedPipeBinding", txtNetPipe.Text)
            regKey.SetValue("root_WSHttpBinding", txtHttp.Text)
            regKey.SetValue("PreferenceOrder", txtPreference.Text)
        End Using

        ' Setting OK lets a caller using ShowDialog tell a save from a cancel.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lnkSetDefaultForEmpty_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetDefaultForEmpty.LinkClicked
        ' Only empty boxes get defaults, so addresses the user typed are kept.
        If String.IsNullOrEmpty(txtHttp.Text) Then
            txtHttp.Text = "http://localhost:88/WellaBex/"
        End If

        If String.IsNullOrEmpty(txtNetPipe.Text) Then
            txtNetPipe.Text = "net.pipe://localhost/WellaBex/"
        End If
    End Sub
End Class
