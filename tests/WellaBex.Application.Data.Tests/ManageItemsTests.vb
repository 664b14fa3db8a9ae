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
End Class
