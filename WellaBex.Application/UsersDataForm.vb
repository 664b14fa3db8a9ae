' Edit form for a user record: it binds the controls of UserDataControl1 to properties of the
' current item and enables or disables that control with the form's edit state. ValidateData
' checks the login, the password and that an admin remains, and reports every problem through
' errorProvider. It also copies the selected manager name onto the user.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Public Class UsersDataForm

    Protected Overrides ReadOnly Property CloseBottomPane() As Boolean?
        Get
            Return True
        End Get
    End Property

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Size = New Size(400, 250)
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()
        ' Each call pairs a control, the control property and the item property; the bindings are
        ' rebuilt on every data source change.
        AddBinding(UserDataControl1.txtFirstName, "Text", "FirstName")
        AddBinding(UserDataControl1.txtLastName, "Text", "LastName")
        AddBinding(UserDataControl1.txtTitle, "Text", "Title")
        AddBinding(UserDataControl1.txtEmail, "Text", "Email")
        AddBinding(UserDataControl1.txtPhone, "Text", "Phone")
        AddBinding(UserDataControl1.chbIsAdmin, "Checked", "IsAdmin")
        AddBinding(UserDataControl1.chbIsActivitiesManager, "Checked", "IsAutoSubscribe")
        AddBinding(UserDataControl1.chbIsSales, "Checked", "IsSales")
        AddBinding(UserDataControl1.chbIsExecutive, "Checked", "IsExecutive")
        AddBinding(UserDataControl1.cmbSaleRegion, "SelectedId", "SalesRegionID")
        AddBinding(UserDataControl1.txtUserName, "Text", "UserName")
        AddBinding(UserDataControl1.txtPassword, "Text", "Password")
        AddBinding(UserDataControl1.cmbProfile, "SelectedValue", "Profile")
        AddBinding(UserDataControl1.cmbTeam, "SelectedUserTeamId", "UserTeamId")
        AddBinding(UserDataControl1.cmbReportsTo, "SelectedValue", "ReportsTo")

        ' Checked-list controls exchange id collections with the item through their CheckedIDs
        ' property.
        AddBinding(UserDataControl1.cbTeams, "CheckedIDs", "TeamIDs")
        AddBinding(UserDataControl1.chkGroups, "CheckedIDs", "GroupIDs")
        AddBinding(UserDataControl1.chkSupervisesGroups, "CheckedIDs", "SupervisesGroupIDs")
        AddBinding(UserDataControl1.chkSupervisesUsers, "CheckedIDs", "SupervisesUserIDs")
        AddBinding(UserDataControl1.chbIsInactive, "Checked", "IsInactive")
        AddBinding(UserDataControl1.cbTimezone, "SelectedId", "TimezoneID")
    End Sub

    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        Me.UserDataControl1.Enabled = isEditable
    End Sub


    Public Overrides ReadOnly Property ObjectTypeID() As ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.UserID
        End Get

    End Property


    Public Overrides Function ValidateData() As Boolean
        ' Clears the old login error first, so a corrected name does not keep a stale message.
        Me.errorProvider.SetError(Me.UserDataControl1.txtUserName, "")
        Dim valid As Boolean = True
        Dim name As String = Me.UserDataControl1.txtUserName.Text.Trim
        ' Writes the trimmed text back, so the bound UserName receives it without surrounding
        ' spaces.
        Me.UserDataControl1.txtUserName.Text = name
        If String.IsNullOrEmpty(name) Then
            Me.errorProvider.SetError(Me.UserDataControl1.txtUserName, "Login is required.")
            valid = False
        ElseIf Not Regex.IsMatch(name, "^[a-zA-Z0-9]{3,}$") Then
            valid = False
            Me.errorProvider.SetError(Me.UserDataControl1.txtUserName, "Login can only contain latin letters and digits, and must be 3 letters or more")
        ElseIf User.IsExistUser(Me.UserDataControl1.txtUserName.Text.Trim, False, DirectCast(Me.CurrentItem, IHasId).Id) Then
            Me.errorProvider.SetError(Me.UserDataControl1.txtUserName, "Login with same name already exists.")
            valid = False
        End If
        ' A password is required only when adding; in edit mode an empty password is not reported.
        If Me.EditMode = DataFormMode.AddNew Then
            If String.IsNullOrEmpty(Me.UserDataControl1.txtPassword.Text) Then
                Me.errorProvider.SetError(Me.UserDataControl1.txtPassword, "Password is required.")
                valid = False
            Else
                Me.errorProvider.SetError(Me.UserDataControl1.txtPassword, "")
            End If
        End If
        ' If form is in edit mode and user is not admin then make sure we always have one admin at least.
        If (Me.EditMode = DataFormMode.Edit And Me.UserDataControl1.chbIsAdmin.Checked = False) Then
            Dim i As Integer = (From u In Users.GetUsers
                               Where u.IsAdmin AndAlso u.ID <> DirectCast(Me.CurrentItem, User).ID).Count
            If i = 0 Then
                Me.errorProvider.SetError(Me.UserDataControl1.chbIsAdmin, "One admin is required.")
                valid = False
            Else
                Me.errorProvider.SetError(Me.UserDataControl1.chbIsAdmin, "")
            End If

        End If
        ' CType of Nothing yields Nothing, and the guard below handles that case.
        Dim currentUser As User = CType(Me.CurrentItem, User)

        If currentUser IsNot Nothing Then
            ' Runs even when validation failed, so the name is copied in either case.
            currentUser.ReportsToName = Me.UserDataControl1.cmbReportsTo.Text
        End If

        Return valid
    End Function

End Class
