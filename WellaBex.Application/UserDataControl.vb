' Edits a user's details: the constructor wires list controls to value sources from the global
' cache and fills the Reports To choices, OnLoad rearranges panels for the security mode, and
' check-box handlers toggle the sale detail panel.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class UserDataControl
    Inherits SafeUserControl


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cbTimezone.ObjectTypeID = ObjectTypeID.TimeZoneID

        ' Lambdas defer loading, so each list is fetched when its control asks for values.
        cbTeams.GetValueDelegate = Function() (UserTeams.GetUserTeams())
        chkGroups.GetValueDelegate = Function() (GlobalCache.Instance.GetNamedObjects(ObjectTypeID.UserGroupID))

        chkSupervisesGroups.GetValueDelegate = Function() (GlobalCache.Instance.GetNamedObjects(ObjectTypeID.UserGroupID))
        chkSupervisesUsers.GetValueDelegate = Function() (GlobalCache.Instance.GetUserListFull)
        ' Reports To lists the users by name, valued by id (the form binds its SelectedValue to ReportsTo).
        For Each u As UserInfo In GlobalCache.Instance.GetUserListFull
            cmbReportsTo.Items.Add(u.FullName, u.Id)
        Next
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Team mode keeps the designer layout; only Group mode hides team and sales fields and
        ' shows group and supervision panels.
        Select Case Users.UserSecurityMode
            Case UserSecurityMode.Team
            Case UserSecurityMode.Group
                pnlTeams.Visible = False
                pnlGroups.Visible = True
                chbIsSales.Visible = False
                chbIsExecutive.Visible = False
                cmbSaleRegion.Visible = False
                pnlSupervisesGroups.Visible = True
                pnlSupervisesUsers.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Answers from UIUtils.IsDevStudio, not from the control's site.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then Return True
            Return False
        End Get
    End Property


    Private Sub txtUserName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUserName.KeyPress

        ' Control characters pass so Backspace still works; a space or "@" is swallowed by setting
        ' Handled.
        If Char.IsLetterOrDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse e.KeyChar = "-"c OrElse e.KeyChar = "_"c OrElse e.KeyChar = "."c Then
        Else
            e.Handled = True
        End If
    End Sub


    Private Sub chbIsSales_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chbIsSales.CheckedChanged
        UpdateSaleVisible()
    End Sub

    ''' <summary>
    ''' Also fires for chbIsInactive, though the result depends only on the sales and executive
    ''' boxes.
    ''' </summary>
    Private Sub chbIsExecutive_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chbIsExecutive.CheckedChanged, chbIsInactive.CheckedChanged
        UpdateSaleVisible()
    End Sub

    Private Sub UpdateSaleVisible()
        ' Executive checked with sales unchecked still shows the panel.
        panelSaleDetail.Visible = chbIsExecutive.Checked OrElse chbIsSales.Checked
    End Sub

End Class
