Imports WellaBex.BusinessLayer

''' <summary>
''' Dictionary editor page for the users: the user list, with add and edit in UsersDataForm (which
''' saves the user on OK) and delete. Every change is saved at once.
''' </summary>
Public Class UsersEditorControl
    Inherits ItemsEditorControl

    Private _users As Users

    Public Sub New()
        If DesignMode Then
            Return
        End If
        AllowSort = False
        RefreshData()
    End Sub

    Public Overrides Sub RefreshData()
        _users = Users.GetUsers()
        dgvItems.DataSource = _users
    End Sub

    Public Overrides Sub AddNew()
        If _users Is Nothing Then
            RefreshData()
        End If
        Dim newUser As User = _users.CreateNew()
        Using frm As New UsersDataForm(DataFormMode.AddNew)
            frm.Text = "New User"
            frm.DataSource = newUser
            If frm.ShowDialog(Me) = DialogResult.OK Then
                GlobalCache.ClearCache()
                RefreshData()
            End If
        End Using
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Dim editUser As User = TryCast(obj, User)
        If editUser Is Nothing Then
            Return
        End If
        Using frm As New UsersDataForm(DataFormMode.Edit)
            frm.Text = "Edit User"
            frm.DataSource = editUser
            If frm.ShowDialog(Me) = DialogResult.OK Then
                GlobalCache.ClearCache()
            End If
        End Using
        RefreshData()
    End Sub

    ''' <summary>A failed delete is shown; the grid is rebound either way.</summary>
    Public Overrides Sub Delete(ByVal obj As Object)
        Dim oldUser As User = TryCast(obj, User)
        If oldUser Is Nothing Then
            Return
        End If
        Try
            oldUser.DeleteObject()
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        RefreshData()
    End Sub

End Class
