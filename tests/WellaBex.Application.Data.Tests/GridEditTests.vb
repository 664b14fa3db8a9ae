Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Janus.Windows.GridEX
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Janus grids the program leaves editable (the import wizard's mapping grid, the item editors of Tools > Customize),
''' on the UI thread of DataFormTests, used as the mouse and keyboard use them.
''' </summary>
<Collection("Local database")>
Public Class GridEditTests

    Private Shared Sub OnUi(ByVal action As Action)
        DataFormTests.EnsureUiThread()
        Dim err As Exception = Nothing
        DataFormTests.uiThread.Invoke(New Action(
            Sub()
                Try
                    action()
                Catch ex As Exception
                    err = ex
                End Try
            End Sub))
        If err IsNot Nothing Then Throw New TargetInvocationException(err)
    End Sub

    <Fact>
    Public Sub ImportWizard_SheetColumnMappedByHandToTheAccount_IsImportedAsTheAccountName()
        ' A sheet whose header "Company" matches no account field.
        Dim sheet As String = Path.Combine(Path.GetTempPath(), "company-" & Guid.NewGuid().ToString("N") & ".xls")
        Dim rows As New DataTable("Sheet1")
        rows.Columns.Add("Company")
        rows.Rows.Add("Fabrikam Gear")
        Using stream = File.Create(sheet)
            WellaBex.Excel.ExcelHelper.WriteDataTableToExcelFile(rows, stream, WellaBex.Excel.ExcelWorkbookFormat.Legacy2003)
        End Using
        Dim found As String = Nothing
        Dim nameEdited As Boolean = True

        ' The wizard takes its looks from the main window when it loads (WellaBexApp.MainForm).
        Try
            OnUi(Sub()
                     Using form As Form = DataFormTests.UnderMainWindow(New ImportForm())
                         form.Show()
                         Dim types = DataFormTests.Member(Of ListView)(form, "lvImportType")
                         types.Items.Cast(Of ListViewItem)().Single(Function(i) CStr(i.Tag) = "excel").Selected = True
                         DataFormTests.Member(Of Control)(form, "txtExcelFileName").Text = sheet
                         Dim wizard = DataFormTests.Member(Of Wizard)(form, "wizard1")
                         wizard.Next()
                         wizard.Next()
                         ' On the accounts' mapping page: F2 on the Account row's field name (not editable), then on its CRM-field
                         ' cell, "Company" picked from its list.
                         Dim mapping = DataFormTests.View(DataFormTests.Member(Of GridEX)(form, "gridAccountMapping"))
                         mapping.CurrentCell = mapping(0, 0)
                         nameEdited = mapping.BeginEdit(True)
                         mapping.CurrentCell = mapping(1, 0)
                         mapping.BeginEdit(True)
                         DirectCast(mapping.EditingControl, ComboBox).SelectedItem = "Company"
                         mapping.EndEdit()
                         ' The accounts' read, as Next starts it.
                         Dim worker = DataFormTests.Member(Of System.ComponentModel.BackgroundWorker)(form, "bgAccountsWorker")
                         worker.RunWorkerAsync()
                         While worker.IsBusy
                             System.Windows.Forms.Application.DoEvents()
                         End While
                         Dim result = DirectCast(DataFormTests.Member(Of GridEX)(form, "gridAccountsResult").DataSource, DataTable)
                         found = CStr(result.Rows(0)("Account"))
                     End Using
                 End Sub)
        Finally
            File.Delete(sheet)
        End Try

        Assert.False(nameEdited)
        Assert.Equal("Fabrikam Gear", found)
    End Sub

    <Fact>
    Public Sub AccessProfiles_DoubleClickOnTheCurrentProfile_OpensItsForm()
        Dim opened As String = Nothing

        OnUi(Sub()
                 Using host As New Form With {.Size = New Drawing.Size(600, 400)}, editor As New AccessProfileEditorControl With {.Dock = DockStyle.Fill}, timer As New Timer With {.Interval = 300}
                     ' The profile form that opens is noted and closed.
                     AddHandler timer.Tick,
                         Sub()
                             For Each f In System.Windows.Forms.Application.OpenForms.OfType(Of AccessProfileForm)().ToList()
                                 opened = DataFormTests.Member(Of Control)(f, "txtName").Text
                                 f.Close()
                             Next
                         End Sub
                     host.Controls.Add(editor)
                     host.Show()
                     Dim grid = DataFormTests.Member(Of GridEX)(editor, "dgvItems")
                     grid.MoveTo(grid.GetRows().Single(Function(r) CStr(r.Cells("Name").Value) = "Individual"))
                     Dim view = DataFormTests.View(grid)
                     Dim cell = view.GetCellDisplayRectangle(0, grid.Row, False)
                     Dim at As New Drawing.Point(cell.X + 5, cell.Y + 5)
                     Cursor.Position = view.PointToScreen(at)
                     timer.Start()
                     ' The two presses of a double-click on the current profile, each going to the control under the pointer
                     ' (the cell's edit box once an edit shows it there).
                     For clicks = 1 To 2
                         Dim target As Control = If(view.GetChildAtPoint(at, GetChildAtPointSkip.Invisible), view)
                         Dim e As New MouseEventArgs(MouseButtons.Left, clicks, at.X - target.Left, at.Y - target.Top, 0)
                         Dim raise = Sub(name As String, args As EventArgs) GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
                         raise("OnMouseDown", e)
                         If clicks = 2 Then raise("OnDoubleClick", e)
                         raise("OnMouseUp", e)
                     Next
                 End Using
             End Sub)

        Assert.Equal("Individual", opened)
    End Sub

    <Fact>
    Public Sub AccountTabs_TabEditedThenCancelled_GetsItsNameBack()
        Dim tab As AccountTab = AccountTab.NewAccountTab()
        tab.Name = "Tab " & Guid.NewGuid().ToString("N").Substring(0, 6)
        tab.Save()

        OnUi(Sub()
                 Using editor As New AccountTabsEditorControl()
                     ' The rename that the editor's Edit saves on OK, then Tools > Customize's Cancel.
                     Dim edited As AccountTab = AccountTab.GetAccountTab(tab.TabId)
                     edited.Name = "Renamed"
                     edited.Save()
                     editor.Cancel()
                 End Using
             End Sub)

        Assert.Equal(tab.Name, AccountTab.GetAccountTab(tab.TabId).Name)
    End Sub

    <Fact>
    Public Sub OpportunityFields_EditedThenCancelled_GetTheirNameBack()
        Dim field As OpportunityDetailField = OpportunityDetailField.NewOpportunityDetailField()
        field.Name = "Cancel " & Guid.NewGuid().ToString("N").Substring(0, 8)
        field.DataType = "Text"
        field.Save()
        Dim saved As String = field.Name

        ' Tools > Customize's opportunity fields page: a field renamed and saved as its Edit does, then Cancel.
        OnUi(Sub()
                 Using editor As New OpportunityDetailFieldsEditorControl()
                     Dim edited As OpportunityDetailField = OpportunityDetailField.GetOpportunityDetailField(field.DetailFieldId)
                     edited.Name = "Edited"
                     edited.Save()
                     editor.Cancel()
                 End Using
             End Sub)

        Assert.Equal(saved, OpportunityDetailField.GetOpportunityDetailField(field.DetailFieldId).Name)
    End Sub
End Class
