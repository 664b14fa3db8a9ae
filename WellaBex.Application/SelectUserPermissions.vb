''' <summary>
''' Edits per-user Read, Edit, Create and Delete rights in a GridEX grid that has one row per user.
''' AccessLevel decides which permission columns are visible. Assigning SelectedIDs rebuilds every
''' row from that permission set through BindUsers. Checking a cell writes the flag straight back
''' into the stored set, so the grid and SelectedIDs stay in step without a rebind. The All users
''' box makes the grid read-only, and a rebind clears that box again whenever a user already holds a
''' visible right.
''' </summary>
Public Class SelectUserPermissions

    ''' <summary>
    ''' The levels this control handles, in the order that ShowColumns, BindUsers and
    ''' GridEX_CellUpdated walk them. Each level needs a matching case in GetColumn, or GetColumn
    ''' throws.
    ''' </summary>
    Private Shared ReadOnly _supportedFlags As BusinessLayer.AccessPermissionLevels() = _
        {BusinessLayer.AccessPermissionLevels.Read, BusinessLayer.AccessPermissionLevels.Edit, _
         BusinessLayer.AccessPermissionLevels.Create, BusinessLayer.AccessPermissionLevels.Delete}

    Public Sub New()
        InitializeComponent()
        ShowColumns()
    End Sub

    Private Function HasFlag(ByVal flag As BusinessLayer.AccessPermissionLevels) As Boolean

        ' True only when every bit of flag is set in AccessLevel. For example, with AccessLevel =
        ' Read Or Edit, Read and Edit give True and Delete gives False.
        Return (AccessLevel And flag) = flag


    End Function

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedIDs() As BusinessLayer.SharedPermissionIds
        Get
            Return _selectedIds
        End Get
        Set(ByVal value As BusinessLayer.SharedPermissionIds)
            _selectedIds = value
            ' Any assignment forces a full rebind, which discards the rows shown for the previous
            ' set.
            BindUsers(True)
        End Set
    End Property
    Private _selectedIds As BusinessLayer.SharedPermissionIds
    
    Private _EditIds As Guid
    Public Property EditIds() As Guid
        Get
            Return _EditIds
        End Get
        Set(ByVal value As Guid)
            _EditIds = value
        End Set
    End Property
  
    ''' <summary>
    ''' Looks up the grid column for a single level by its key. A combined or unlisted level falls
    ''' to Case Else and throws.
    ''' </summary>
    Private Function GetColumn(ByVal lvl As BusinessLayer.AccessPermissionLevels) As Janus.Windows.GridEX.GridEXColumn

        With GridEX.RootTable.Columns

            Select Case lvl
                Case BusinessLayer.AccessPermissionLevels.Read
                    Return .Item("Read")
                Case BusinessLayer.AccessPermissionLevels.Create
                    Return .Item("Create")
                Case BusinessLayer.AccessPermissionLevels.Edit
                    Return .Item("Edit")
                Case BusinessLayer.AccessPermissionLevels.Delete
                    Return .Item("Delete")
                Case Else
                    Throw New ArgumentOutOfRangeException

            End Select
        End With


    End Function
    ''' <summary>
    ''' Hides the column of each level that AccessLevel lacks. The constructor calls this, and so
    ''' does every assignment to AccessLevel.
    ''' </summary>
    Private Sub ShowColumns()
        For Each lvl As BusinessLayer.AccessPermissionLevels In _supportedFlags
            GetColumn(lvl).Visible = HasFlag(lvl)
        Next
    End Sub
    Private _accessLevel As BusinessLayer.AccessPermissionLevels
    Public Property AccessLevel() As BusinessLayer.AccessPermissionLevels
        Get
            ' A stored None is read as Read, so HasFlag reports Read as granted and the Read
            ' column stays visible until another level is assigned.
            If _accessLevel = BusinessLayer.AccessPermissionLevels.None Then
                _accessLevel = BusinessLayer.AccessPermissionLevels.Read
            End If

            Return _accessLevel
        End Get
        Set(ByVal value As BusinessLayer.AccessPermissionLevels)
            _accessLevel = value
            ShowColumns()
        End Set
    End Property


 
    ''' <summary>
    ''' True once rows have been loaded. BindUsers skips the load while this is true, unless it is
    ''' forced.
    ''' </summary>
    Private usersBound As Boolean
    Private Sub BindUsers(ByVal force As Boolean)
        Try
            
            
            If Not usersBound OrElse force Then


                ' Without a connection or a root table, the grid is left as it is and usersBound
                ' stays unchanged.
                If BusinessLayer.ConnectionManager.IsConnection AndAlso GridEX.RootTable IsNot Nothing Then
                    ' Set before loading. The Catch block resets it, so a failed load runs again
                    ' on the next call.
                    usersBound = True

                    GridEX.BoundMode = Janus.Windows.GridEX.BoundMode.Bound

                    GridEX.ClearItems()
                    Dim anyVisibleRight As Boolean = False
                    ' One buffer is reused for every row. Slot 0 holds the user id, which
                    ' GridEX_CellUpdated reads back, and slot 1 holds the name. Each flag cell
                    ' goes to its own column's Index, so the order of the permission columns does
                    ' not matter.
                    Dim values(GridEX.RootTable.Columns.Count - 1) As Object

                    For Each usr As BusinessLayer.UserInfo In BusinessLayer.GlobalCache.Instance.GetUserListFull()


                        If chkIncludeInactive.Checked OrElse Not usr.IsInactive Then
                            values(0) = usr.UserId
                            values(1) = usr.UserName
                            For Each lvl As BusinessLayer.AccessPermissionLevels In _supportedFlags
                                ' A user with no entry for this level gets False.
                                Dim hasOne As Boolean = SelectedIDs.GetFlagNullable(usr.UserId, lvl).GetValueOrDefault()
                                Dim col As Janus.Windows.GridEX.GridEXColumn = GetColumn(lvl)

                                values(col.Index) = hasOne
                                ' Only rights in visible columns count, so hidden rights never
                                ' clear the All users box.
                                If hasOne AndAlso col.Visible Then

                                    anyVisibleRight = True

                                End If
                            Next

                            Dim row = GridEX.AddItem(values)

                        End If

                    Next



                    If anyVisibleRight Then

                        ' Setting Checked raises chkAllUsers_CheckedChanged again, which rebinds
                        ' the grid and makes it editable.
                        chkAllUsers.Checked = False

                    End If
                End If

            End If
        Catch ex As Exception
            usersBound = False
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

    Private Sub chkIncludeInactive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeInactive.CheckedChanged
        BindUsers(True)
    End Sub

    Private Sub GridEX_CellValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.CellValueChanged

    End Sub

    Private Sub chkAllUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllUsers.CheckedChanged
        ' Trace: the user checks All users while some user holds a visible right. prev is True.
        ' BindUsers clears the box, which re-enters this handler with prev False. On return
        ' Checked is False, so the warning is shown.
        Dim prev As Boolean = chkAllUsers.Checked

        BindUsers(True)

        If chkAllUsers.Checked Then
            GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            GridEX.RowFormatStyle.ForeColor = SystemColors.GrayText
        Else
            GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX.RowFormatStyle.ForeColor = SystemColors.ControlText

            If prev Then

                WellaBexApp.Show("One or more users have explicitly assigned permissions. Please revoke those permissions before you share the account with All users.", MessageBoxIcon.Exclamation)
            End If

        End If
    End Sub

    Private Sub GridEX_CellUpdated(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.CellUpdated
        Dim crRow As Janus.Windows.GridEX.GridEXRow = GridEX.CurrentRow


        For Each lvl As BusinessLayer.AccessPermissionLevels In _supportedFlags
            If GetColumn(lvl) Is e.Column Then

                Dim ids As BusinessLayer.SharedPermissionIds = SelectedIDs
                ' Column 0 carries the user's Guid, and the new cell value becomes the flag. The
                ' result goes to the field, not the property, because the property setter would
                ' rebind and clear the grid in the middle of the edit.
                ids.SetFlag(CType(crRow.Cells(0).Value, Guid), lvl, CBool(crRow.Cells(e.Column).Value))
                _selectedIds = ids

                ' Any change to Edit, whether it is set or cleared, also sets Read to True in both
                ' the cell and the permission set.
                If lvl = BusinessLayer.AccessPermissionLevels.Edit Then
                    crRow.Cells(GetColumn(BusinessLayer.AccessPermissionLevels.Read)).Value = True
                    ids.SetFlag(CType(crRow.Cells(0).Value, Guid), BusinessLayer.AccessPermissionLevels.Read, True)
                    _selectedIds = ids
                End If

                ' Only one column can match. Edits to non-permission columns fall through without
                ' touching the set.
                Exit For
            End If
        Next
    End Sub
End Class
