Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Quotations > Quotation Report and the folders' DevExpress grid, on the UI thread of DataFormTests, their buttons and
''' menus handled as a click runs them; the dialogs they open are answered from a timer.
''' </summary>
<Collection("Local database")>
Public Class ReportAndGridTests

    ''' <summary>
    ''' Runs the action on the UI thread; each timer tick closes the message boxes (errors of a run without the main
    ''' window, as the forms' style setting) and gives the next step the dialog that is up.
    ''' </summary>
    Private Shared Sub OnUi(ByVal action As Action, ByVal ParamArray dialogs As Action(Of Form)())
        DataFormTests.EnsureUiThread()
        Dim err As Exception = Nothing
        DataFormTests.uiThread.Invoke(New Action(
            Sub()
                Dim nextDialog As Integer = 0
                Using timer As New Timer With {.Interval = 300}
                    AddHandler timer.Tick,
                        Sub()
                            For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Visible AndAlso o.Modal).ToList()
                                If f.GetType().Name = "MessageBoxForm" Then
                                    f.Close()
                                ElseIf nextDialog < dialogs.Length Then
                                    nextDialog += 1
                                    dialogs(nextDialog - 1)(f)
                                End If
                            Next
                        End Sub
                    timer.Start()
                    Try
                        action()
                    Catch ex As Exception
                        err = ex
                    End Try
                End Using
            End Sub))
        If err IsNot Nothing Then Throw New TargetInvocationException(err)
    End Sub

    ''' <summary>A button's Click handler of the form, as its click runs it.</summary>
    Private Shared Sub Click(ByVal form As Form, ByVal handler As String)
        form.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {form, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub QuotationReport_PreviewKeepsMyDetails_ForTheNextReportForm()
        Dim quote As Quotation = Quotation.NewQuotation()
        Dim company As String = "Contoso " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim shown As String = Nothing

        OnUi(Sub()
                 Using first As New QuotationReportForm(quote)
                     DataFormTests.Member(Of Control)(first, "txtCompany").Text = company
                     Click(first, "btnPrintReport_Click")
                 End Using
                 Using second As New QuotationReportForm(quote)
                     GetType(Form).GetMethod("OnLoad", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(second, {EventArgs.Empty})
                     shown = DataFormTests.Member(Of Control)(second, "txtCompany").Text
                 End Using
             End Sub)

        Assert.Equal(company, shown)
    End Sub

    <Fact>
    Public Sub QuotationReport_NewReport_DesignsTheQuotationsItems_AndSavesTheLayoutUnderItsName()
        Dim name As String = "Layout " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim folder As String = WellaBexApp.GetTemplatesFolder("QuotationReports", True)
        Dim file As String = Path.Combine(folder, name & ".repx")
        ' The reports folder, as the form's list makes it when it loads.
        Directory.CreateDirectory(folder)
        Try
            OnUi(Sub()
                     Using form As New QuotationReportForm(Quotation.NewQuotation())
                         Click(form, "btnNewReport_Click")
                     End Using
                 End Sub,
                 Sub(dialog)
                     DirectCast(dialog, CreateSimpleItemForm).ItemName = name
                     dialog.AcceptButton.PerformClick()
                 End Sub,
                 Sub(dialog)
                     DirectCast(dialog.MainMenuStrip.Items(0), ToolStripMenuItem).DropDownItems(0).PerformClick()
                     dialog.Close()
                 End Sub)

            Dim layout As String = IO.File.ReadAllText(file)
            Assert.Contains("DataMember=""QuotationItemDetails""", layout)
            Assert.Contains("<Field>ItemName</Field>", layout)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AdvancedReport_TemplateWithOpportunityLinesButNotOpportunities_GetsTheLines()
        Dim file As String = Path.GetTempFileName()
        Try
            IO.File.WriteAllText(file, "<Item1 DataMember=""OpportunityLines"" Expression=""[OpportunityLines.DocumentLine_ItemName]"" />")
            Dim info As New GenericListReporting.ReportInfo(file)
            ' The opportunities are not in the template, so their table comes back empty, with no columns.
            Dim opportunityTable As DataTable = info.GetDataTable("Opportunities", AddressOf Opportunities.GetAllOpportunities)
            Dim lines As DataTable = info.GetDataTable("OpportunityLines", opportunityTable, AddressOf DocumentItems.GetAllDocumentLines)

            Assert.Equal("OpportunityLines", lines.TableName)
            Assert.True(lines.Columns.Contains("DocumentLine_ItemName"))
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ActivitiesExport_ResolvedTask_GivesItsContactsCustomField()
        Dim field As ContactDetailField = ContactDetailField.NewContactDetailField()
        field.Name = "Export " & Guid.NewGuid().ToString("N").Substring(0, 8)
        field.DataType = "Text"
        field.Save()
        GlobalCache.ClearCache()
        Dim contact As Contact = Contact.NewContact()
        contact.LastName = "Export"
        contact.DetailDatas.GetItem(field.DetailFieldId).Data = "Gold"
        contact.SaveObject()
        Dim task As Task = Task.NewTask()
        task.Name = "Call"
        task.ContactId = contact.Id
        task.SaveObject()

        ' The activities grids' exporter, as a report's script resolves a row's key and asks for a contact field.
        Dim exporterType As Type = GetType(ContentViewControl).Assembly.GetType("WellaBex.Application.TaskExtraFieldExporter")
        Dim wrapper As Object = exporterType.GetMethod("Resolve").Invoke(Activator.CreateInstance(exporterType, True), {New Object() {task.TaskId}})

        Assert.Equal("Gold", wrapper.GetType().GetMethod("GetContactCustomField").Invoke(wrapper, {field.Name}))
    End Sub

    <Fact>
    Public Sub AccountsExport_BillingAddressColumns_GiveTheAccountsCity()
        Dim account As Account = Account.NewAccount()
        account.Coords.GetCoord(Coords.CoordTypeID_AccountBillingAddress, True).City = "Leeds"

        ' The accounts grids' exporter, as the export asks it for each of its extra columns.
        Dim exporter = DirectCast(Activator.CreateInstance(GetType(ContentViewControl).Assembly.GetType("WellaBex.Application.AccountsExtraFieldExporter"), True), IExtraFieldExporter)
        Dim values = exporter.ExtraFields().Select(Function(f) exporter.ConvertExtraField(account, New DevXGridColumnAdapter(New DevExpress.XtraGrid.Columns.GridColumn With {.FieldName = f.Key}), New ReportExportInfo())).ToList()

        Assert.Contains("Leeds", values)
    End Sub

    <Fact>
    Public Sub AccountsGrid_HeaderMenu_GroupsByTheColumn_AndBestFitWidensIt()
        Dim captions As New List(Of String)
        Dim width As Integer
        Dim bestWidth As Integer

        OnUi(Sub()
                 Using host As New Form With {.Size = New Drawing.Size(800, 400)}, view As New AccountsDevXGridView With {.Dock = DockStyle.Fill}
                     Dim grid = DataFormTests.Member(Of DevExpress.XtraGrid.GridControl)(view, "GridEX")
                     Dim gridView = DataFormTests.Member(Of DevExpress.XtraGrid.Views.Grid.GridView)(view, "GridView")
                     Dim nameColumn = gridView.Columns.AddVisible("Name")
                     gridView.Columns.AddVisible("Website")
                     Dim rows As New DataTable()
                     rows.Columns.Add("Name")
                     rows.Columns.Add("Website")
                     rows.Rows.Add("Alpha", "example.com")
                     rows.Rows.Add("Gamma Industries International Holdings", "other.org")
                     rows.Rows.Add("Beta", "example.com")
                     grid.DataSource = rows
                     host.Controls.Add(view)
                     host.Show()
                     Dim table = grid.Controls.OfType(Of DataGridView)().Single()
                     ' A right click on a column's header shows the grid's column menu; its item is clicked.
                     Dim menuItem = Function(column As Integer, text As String)
                                        Dim header = table.GetCellDisplayRectangle(column, -1, False)
                                        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(table, {New MouseEventArgs(MouseButtons.Right, 1, header.X + 5, header.Y + 5, 0)})
                                        Return table.ContextMenuStrip.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = text)
                                    End Function
                     menuItem(1, "Group By This Column").PerformClick()
                     captions.AddRange(table.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(If(r.Cells(0).Value, "group"))))
                     width = table.Columns(0).Width
                     menuItem(0, "Best Fit").PerformClick()
                     bestWidth = nameColumn.Width
                 End Using
             End Sub)

        Assert.Equal({"group", "Alpha", "Beta", "group", "Gamma Industries International Holdings"}, captions)
        Assert.True(bestWidth > width, String.Format("Best Fit width {0}, before {1}", bestWidth, width))
    End Sub

    <Fact>
    Public Sub SalesGrid_EnterDateColumn_IsHiddenAndUnbound()
        Dim mode As Janus.Windows.GridEX.ColumnBoundMode

        OnUi(Sub()
                 Using view As New SalesGridEXView()
                     Dim grid = DataFormTests.Member(Of Janus.Windows.GridEX.GridEX)(view, "GridEX")
                     grid.RootTable.Columns.Add("EnterDate")
                     view.GetType().GetMethod("FixColumns", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(view, Nothing)
                     mode = grid.RootTable.Columns("EnterDate").BoundMode
                 End Using
             End Sub)

        Assert.Equal(Janus.Windows.GridEX.ColumnBoundMode.Unbound, mode)
    End Sub

    <Fact>
    Public Sub PageSetup_DayView_OnePagePerViewThenOk_IsThePrintMode()
        Dim document As New Janus.Windows.Schedule.SchedulePrintDocument()
        document.Schedule.View = Janus.Windows.Schedule.ScheduleView.Day

        OnUi(Sub()
                 Using form As Form = DataFormTests.UnderMainWindow(New PageSetup With {.schedulePrintDocument = document})
                     form.Show()
                     DataFormTests.Member(Of Janus.Windows.EditControls.UIComboBox)(form, "cboLayout").SelectedIndex = 1
                     Click(form, "btnOK_Click")
                 End Using
             End Sub)

        Assert.Equal(Janus.Windows.Schedule.DayViewPrintMode.ViewPage, document.DayViewPrintMode)
    End Sub

    <Fact>
    Public Sub AccountsGrid_AutomaticFormattingOk_WritesOnlyTheAccountsLayoutFile()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "layouts-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim current As String = Environment.CurrentDirectory
        Try
            ' The dialog's layout file names resolve against the working directory.
            Environment.CurrentDirectory = folder
            OnUi(Sub()
                     Using host As Form = DataFormTests.UnderMainWindow(New Form()), view As New AccountsDevXGridView()
                         host.Controls.Add(view)
                         view.ShowFormatConditionsDialog()
                     End Using
                 End Sub,
                 Sub(dialog) DataFormTests.Member(Of Janus.Windows.EditControls.UIButton)(dialog, "btnOK").PerformClick())
        Finally
            Environment.CurrentDirectory = current
        End Try

        Assert.Equal({"accountview.xml"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).ToArray())
        Directory.Delete(folder, True)
    End Sub
End Class
