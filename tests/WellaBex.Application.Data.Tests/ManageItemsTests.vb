Imports System.Reflection
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Tools > Manage Products &amp; Services: Delete Group on a group that is still the parent of another, while its row
''' shows no child rows.
''' </summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub ManageItems_DeleteGroupThatIsStillAParent_KeepsIt()
        Dim groups As ItemGroups = Nothing
        Dim parent As ItemGroup = Nothing

        ShowDialogWithSteps(
            Function() New ManageItemsForm(),
            Sub(form)
                groups = DirectCast(GetType(ManageItemsForm).GetField("_groups", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ItemGroups)
                parent = groups.AddNew()
                parent.Group = "Hardware"
                Dim child As ItemGroup = groups.AddNew()
                child.Group = "Screws"
                child.ParentGroupId = parent.ItemGroupId
                Dim grid = Member(Of GridEX)(form, "gridGroups")
                grid.Refetch()
                grid.Row = groups.IndexOf(parent)
                ' The message the command shows is answered with its OK button.
                Using answer As New Timer With {.Interval = 300}
                    AddHandler answer.Tick,
                        Sub()
                            For Each box In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Modal AndAlso f IsNot form).ToList()
                                box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                            Next
                        End Sub
                    answer.Start()
                    GetType(ManageItemsForm).GetMethod("cmngGroups_CommandClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(
                        form, {form, New CommandEventArgs(Member(Of UICommand)(form, "cmdGroupsDelete"))})
                End Using
            End Sub)

        Assert.Contains(parent, groups)
    End Sub

    ''' <summary>A stored group moved under another parent by setting only ParentGroupId keeps its new parent once saved.</summary>
    <Fact>
    Public Sub ManageItems_GroupMovedToAnotherParent_IsStored()
        Dim groups As ItemGroups = ItemGroups.GetItemGroups()
        Dim first As ItemGroup = groups.AddNew()
        first.Group = "Tools"
        Dim second As ItemGroup = groups.AddNew()
        second.Group = "Parts"
        Dim child As ItemGroup = groups.AddNew()
        child.Group = "Bolts"
        child.ParentGroupId = first.ItemGroupId
        groups.SaveObject()

        Dim fetched As ItemGroups = ItemGroups.GetItemGroups()
        fetched.GetItem(child.ItemGroupId).ParentGroupId = second.ItemGroupId
        fetched.SaveObject()

        Assert.Equal(second.ItemGroupId, ItemGroups.GetItemGroups().GetItem(child.ItemGroupId).ParentGroupId)
    End Sub

    ''' <summary>Add Group's AddNew on the groups list that the grid shows tells the list's listeners of one added row.</summary>
    <Fact>
    Public Sub ManageItems_AddNewGroup_RaisesOneItemAdded()
        Dim groups As ItemGroups = ItemGroups.GetItemGroups()
        Dim added As Integer = 0
        AddHandler groups.ListChanged, Sub(sender, e) If e.ListChangedType = System.ComponentModel.ListChangedType.ItemAdded Then added += 1
        groups.AddNew()
        Assert.Equal(1, added)
    End Sub

    ''' <summary>
    ''' Tools > Customize > Groups > Manage...: OK while another connection holds the database's write lock shows the
    ''' error and keeps the dialog open; OK once the lock is gone saves the members and closes it.
    ''' </summary>
    <Fact>
    Public Sub ManageGroupMembers_OkThatFailsToSave_KeepsTheDialogOpen()
        Dim group As NamedObject = NamedObject.NewNamedObject()
        group.ObjectTypeID = CommonData.ObjectTypeID.UserGroupID
        group.Name = "Team " & Guid.NewGuid().ToString("N").Substring(0, 8)
        group.SaveObject()
        Dim openAfterFailedOk As Boolean
        Dim result As DialogResult

        Dim factory = DirectCast(DataLayer.DatabaseHelper.DbFactory, DataLayer.SqlExpressAttachedDbFactory)
        Using other As New SqlClient.SqlConnection(factory.GetLocalConnectionString(db.Db, db.Password))
            other.Open()
            ' The stand-in begins a transaction by taking the database's write lock.
            Using lock As SqlClient.SqlTransaction = other.BeginTransaction()
                result = ShowDialogWithSteps(
                    Function()
                        Dim form As New UserGroupSelectorDataForm()
                        form.Init(group)
                        Return form
                    End Function,
                    Sub(form)
                        Member(Of IdCheckedListBox)(form, "cbUsers").CheckedIDs = {LocalDatabase.AdminId}
                        ' The error the failed save shows is answered with its OK button.
                        Using answer As New Timer With {.Interval = 300}
                            AddHandler answer.Tick,
                                Sub()
                                    For Each box In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Modal AndAlso f IsNot form).ToList()
                                        box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                    Next
                                End Sub
                            answer.Start()
                            form.AcceptButton.PerformClick()
                        End Using
                    End Sub,
                    Sub(form)
                        openAfterFailedOk = form.Visible
                        lock.Rollback()
                        form.AcceptButton.PerformClick()
                    End Sub)
            End Using
        End Using

        Assert.True(openAfterFailedOk)
        Assert.Equal(DialogResult.OK, result)
        Assert.Contains(LocalDatabase.AdminId, RelationshipLoader.CreateForUsersMembersOfGroup(group.ID).Value)
    End Sub
End Class
