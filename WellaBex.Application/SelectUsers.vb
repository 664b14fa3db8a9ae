''' <summary>
''' Lets the user pick users from a checked list and returns their ids through SelectedIDs, where an
''' empty Ids stands for all users. BindUsers fills the list from the global user cache once, or
''' again when forced. Otherwise it only syncs the check marks. prevIds remembers the last assigned
''' ids, so ids of users not currently listed, such as hidden inactive users, survive a read of
''' SelectedIDs or a change of the inactive filter.
''' </summary>
Public Class SelectUsers


    Public Sub New()
        InitializeComponent()
    End Sub

    Private usersBound As Boolean
    ''' <summary>
    ''' When force is False after the first load, the list is not refilled. ids only sets each
    ''' item's check mark, and Nothing leaves the marks as they are. Any exception is discarded.
    ''' </summary>
    Private Sub BindUsers(ByVal force As Boolean, ByVal ids As Guid())
        Try
            If Not usersBound OrElse force Then


                If BusinessLayer.ConnectionManager.IsConnection Then
                    usersBound = True
                    ' Sorting is off while items are added, so each new item can be found and
                    ' checked. The list is sorted once it is full.
                    cbUsers.Sorted = False
                    cbUsers.Items.Clear()

                    For Each usr As BusinessLayer.UserInfo In BusinessLayer.GlobalCache.Instance.GetUserListFull()

                        If chkIncludeInactive.Checked OrElse Not usr.IsInactive Then
                            cbUsers.Items.Add(usr)
                            If ids IsNot Nothing AndAlso ids.Contains(usr.UserId) Then
                                cbUsers.SetItemChecked(cbUsers.Items.IndexOf(usr), True)
                            End If
                        End If

                    Next

                    cbUsers.Sorted = True

                End If
            Else
                If ids IsNot Nothing Then
                    Dim i As Integer

                    For i = 0 To cbUsers.Items.Count - 1
                        Dim usr As BusinessLayer.UserInfo = CType(cbUsers.Items(i), BusinessLayer.UserInfo)

                        Dim c As Boolean = ids.Contains(usr.UserId)

                        If cbUsers.GetItemChecked(i) <> c Then
                            cbUsers.SetItemChecked(i, c)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Function GetSeletedIds() As IEnumerable(Of Guid)
        Return (From x As BusinessLayer.UserInfo In cbUsers.CheckedItems Select x.UserId)
    End Function
    <ComponentModel.Bindable(True), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
     ComponentModel.Browsable(False)> _
    Public Property SelectedIDs() As BusinessLayer.Ids
        Get


            If chkAllUsers.Checked Then
                Return New BusinessLayer.Ids
            Else
                Dim ret As List(Of Guid) = GetSeletedIds().ToList()

                ' Example: prevIds is {A, B, C}, the list shows A and B, and only A is checked. A
                ' and B are removed from the copy, leaving C, so the result is {A, C}. The
                ' unchecked B is dropped.
                If prevIds IsNot Nothing Then
                    Dim toRet As List(Of Guid) = New List(Of Guid)(prevIds)


                    For Each uid As Guid In From x As BusinessLayer.UserInfo In cbUsers.Items Select x.UserId
                       
                        toRet.Remove(uid)
                    Next

                    ret.AddRange(toRet)
                End If


                Return New BusinessLayer.Ids(ret)


            End If
        End Get
        Set(ByVal value As BusinessLayer.Ids)
            ' Nothing or an empty array selects all users and forgets the remembered ids.
            ' BindUsers with force False loads the list only if it has not been loaded yet.
            If value.Values Is Nothing OrElse value.Values.Length = 0 Then
                prevIds = Nothing
                chkAllUsers.Checked = True
                BindUsers(False, Nothing)

            Else
                prevIds = value.Values
                chkAllUsers.Checked = False

                BindUsers(False, value.Values)


            End If
        End Set
    End Property
    Private prevIds As Guid()

    Private Sub SetChecked(ByVal ids As Guid())

    End Sub

    Private Sub chkIncludeInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeInactive.CheckedChanged
        ' Keeps the checked ids plus any remembered ids that are missing from the list. The forced
        ' rebind then re-checks them, whether or not the new filter shows their users.
        Dim keep As List(Of Guid) = GetSeletedIds.ToList()
        If prevIds IsNot Nothing Then
            Dim listed As List(Of Guid) = (From x As BusinessLayer.UserInfo In cbUsers.Items Select x.UserId).ToList()
            keep.AddRange(From id As Guid In prevIds Where Not listed.Contains(id))
        End If
        BindUsers(True, keep.ToArray)
    End Sub

    Private Sub chkAllUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllUsers.CheckedChanged
        ' Check marks stay while the list is disabled. The SelectedIDs getter ignores them while
        ' All users is checked.
        cbUsers.Enabled = Not chkAllUsers.Checked
    End Sub
End Class
