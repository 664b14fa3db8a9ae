' Lists the .repx report layouts stored in a templates folder and lets the user create, rename,
' edit, delete and preview them. For both designing and previewing, GetDataSet builds one DataSet
' of business tables and links the line and notes tables to their parent tables with
' DataRelations. A ReportInfo carries the chosen date range; when it is built from a layout file,
' it reads that file's text so GetDataTable can skip tables the layout never mentions. The shared
' reportName field is set before a designer or preview opens, and the designer title handler
' reuses it.
Imports WellaBex.BusinessLayer
Imports WellaBex.Reporting
Imports DevExpress.XtraReports.UI
Imports GCF

Public Class GenericListReporting
    ''' <summary>
    ''' Parameter object handed to every business-layer loader. When _CheckString is empty, which is
    ''' design mode, every table and field counts as present and all data is loaded.
    ''' </summary>
    Public Class ReportInfo
        Implements WellaBex.Reporting.IReportingParameters

        Public Property Sample As Boolean Implements IReportingParameters.Sample

        Public Property HasActivityNotes As Boolean

        ''' <summary>
        ''' Loads a child table for the rows of an already loaded parent table. Parent keys come
        ''' from sourceTable's primary key if it has exactly one key column, otherwise from its
        ''' first column. For example, three Opportunities rows with no primary key give three IDs
        ''' taken from column 0, and repeated IDs collapse in the HashSet. If the parent was
        ''' skipped, it has no columns, so the loader receives an empty set.
        ''' </summary>
        Public Overloads Function GetDataTable(tableName As String, sourceTable As DataTable, action As Func(Of IEnumerable(Of Guid), IReportingParameters, DataTable)) As DataTable
            ' A table the layout never mentions comes back empty but still named, so it can still
            ' be added to the DataSet and looked up by name, and the loader is never called.
            If Not HasTable(tableName) Then Return New DataTable(tableName)
            Dim parentIDs As HashSet(Of Guid) = New HashSet(Of Guid)
            If sourceTable.Columns.Count > 0 Then
                Dim puk = If(sourceTable.PrimaryKey.Length = 1, sourceTable.PrimaryKey(0), sourceTable.Columns(0))
                For Each row As DataRow In sourceTable.Rows
                    parentIDs.Add(row(puk))
                Next
            End If
            Dim fullTable As DataTable = action(parentIDs, Me)
            ' Renaming the loader's result makes GetDataSet's lookups by table name and its
            ' relation wiring find it.
            fullTable.TableName = tableName

            Return fullTable
        End Function

        ''' <summary>
        ''' Overload for top-level tables whose loaders need only the date range and flags, not
        ''' parent IDs.
        ''' </summary>
        Public Overloads Function GetDataTable(tableName As String, action As Func(Of IReportingParameters, DataTable)) As DataTable
            If Not HasTable(tableName) Then Return New DataTable(tableName)

            Dim fullTable As DataTable = action(Me)
            fullTable.TableName = tableName

            Return fullTable
        End Function

        ''' <summary>
        ''' Raw text of the .repx layout; Nothing when the ReportInfo was created without a file
        ''' path.
        ''' </summary>
        Private _CheckString As String
        Private Function HasField(tableName As String, fieldName As String) As Boolean
            If String.IsNullOrEmpty(_CheckString) Then Return True
            ' Matches only the quoted token "Table.Field". For example, HasField("Activities",
            ' "Notes") needs the layout text to contain "Activities.Notes" inside double quotes.
            Return _CheckString.Contains("""" & tableName & "." & fieldName & """")
        End Function

        Private Function HasTable(tableName As String) As Boolean
            If String.IsNullOrEmpty(_CheckString) Then Return True
            ' A table counts as used if a quote is followed by its name and a dot, as in a field
            ' binding, or if its name appears wrapped in quotes. Because the dot must follow the
            ' name directly, "Sales" does not match a "SaleLines." binding.
            Return _CheckString.Contains(""""c & tableName & "."c) OrElse _CheckString.Contains(""""c & tableName & """"c)

        End Function

        Public Function HasTable(dt As DataTable) As Boolean

            If String.IsNullOrEmpty(_CheckString) Then Return True
            Return HasTable(dt.TableName)
        End Function


        ''' <summary>
        ''' An empty path means design mode: Sample is set and activity notes are requested so the
        ''' designer sees every field. Otherwise the whole layout file is read, so a missing file
        ''' throws here, and Sample stays False.
        ''' </summary>
        Public Sub New(RepxFilePath As String)
            If String.IsNullOrEmpty(RepxFilePath) Then
                Me.Sample = True
                Me.HasActivityNotes = True
            Else
                _CheckString = System.IO.File.ReadAllText(RepxFilePath)
                ' The notes column is loaded only if the layout binds Activities.Notes.
                Me.HasActivityNotes = HasField("Activities", "Notes")
            End If
        End Sub

        Public Property DateMax As Date? Implements IReportingParameters.DateMax

        Public Property DateMin As Date? Implements IReportingParameters.DateMin

        ''' <summary>
        ''' Returns Nothing rather than True when no layout text exists, so callers can tell
        ''' "unknown" from "absent". Unlike the private overload, this is a plain substring search
        ''' anywhere in the layout text.
        ''' </summary>
        Public Function HasField(fieldName As String) As Boolean? Implements IReportingParameters.HasField

            If String.IsNullOrEmpty(_CheckString) Then Return Nothing
            Return _CheckString.Contains(fieldName)
        End Function
    End Class

    ''' <summary>
    ''' Name shown in the designer title; set by the new, edit and print handlers before their
    ''' dialogs open.
    ''' </summary>
    Private reportName As String = String.Empty

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Default range is today through one month ahead; OnLoad sets the same values again.
        calendarStart.Value = Date.Today
        CalendarEnd.Value = Date.Today.AddMonths(1)
    End Sub
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        calendarStart.Value = Date.Today
        CalendarEnd.Value = Date.Today.AddMonths(1)
        ' The list is filled only once the form loads, after the designer-created controls exist.
        LoadReports()
    End Sub
    Private Sub LoadReports()
        ' The folder is created on first use so GetFiles does not throw.
        Dim dirInfo As New IO.DirectoryInfo(GetReportsFolder)
        If Not dirInfo.Exists Then
            dirInfo.Create()
            dirInfo.Refresh()
        End If
        lvReports.Clear()

        Dim itm As ListViewItem
        Dim ItemName As String
        For Each fi As IO.FileInfo In dirInfo.GetFiles("*.repx")
            ItemName = fi.Name.Substring(0, fi.Name.Length - fi.Extension.Length)

            ' A file named only ".repx" yields an empty name and is skipped.
            If String.IsNullOrEmpty(ItemName) Then Continue For
            itm = lvReports.Items.Add(ItemName, 0)
            ' Every item goes into the first group, so the list view must have at least one group
            ' defined.
            lvReports.Groups.Item(0).Items.Add(itm)
            ' The Tag holds the full path, which the edit, print, delete and rename handlers use
            ' to reach the file.
            itm.Tag = fi.FullName
        Next
        If lvReports.Items.Count > 0 Then
            lvReports.Sort()
            ' Selecting the first item raises SelectedIndexChanged, which enables the action
            ' buttons.
            lvReports.Items(0).Selected = True
        End If
    End Sub
    Private Function GetReportsFolder() As String
        Return GetReportsFolder(folderName)
    End Function
    Public Shared Function GetReportsFolder(folderName As String) As String
        Return WellaBexApp.GetTemplatesFolder(folderName, True)
    End Function

    ''' <summary>
    ''' Users passed to the completed-activities loader: for an activities manager, a single
    ''' Guid.Empty; otherwise the available users, with a fallback to Guid.Empty when there are
    ''' none.
    ''' </summary>
    Public Shared Function GetActivitiesCompleted_Users() As Guid()
        If WellaBexApp.IsActivitiesManager Then
            Return New Guid() {Guid.Empty}
        Else
            Dim loggedUsers = ConnectionManager.GetAvailableUsers
            If loggedUsers Is Nothing OrElse loggedUsers.Count = 0 Then Return New Guid() {Guid.Empty}
            Return loggedUsers.ToArray()
        End If
    End Function
    ' ReSharper disable NotAccessedVariable
    Protected tableNameSales As String = String.Empty
    Protected tableNameActivities As String = String.Empty
    Protected tableNameActivitiesCompleted As String = "ActivitiesCompleted"
    Protected tableNameAccounts As String = String.Empty
    Protected tableNameContacts As String = String.Empty
    Protected tableNameQuotes As String = String.Empty
    Protected tableNameOpps As String = String.Empty
    Protected tableNameLeads As String = String.Empty
    Protected tableNameOppsNotes As String = String.Empty
    Protected tableNameOppsLines As String = "OpportunityLines"
    Protected tableNameQuotLines As String = "QuotationLines"
    Protected tableNameSaleLines As String = "SaleLines"
    ' ReSharper restore NotAccessedVariable
    Protected tableName As String = String.Empty
    ''' <summary>
    ''' Subfolder name passed to GetReportsFolder.
    ''' </summary>
    Protected folderName As String = "GenericListReports"
    Protected dataSetName As String = "DataSet"

    ''' <summary>
    ''' Order matters here. Opportunities, Quotes and Sales are loaded before their notes and line
    ''' tables because the child loaders receive the parents' key values.
    ''' </summary>
    Private Function GetDataSet(info As ReportInfo) As DataSet
        Dim ds As New DataSet(Me.dataSetName)

        tableNameSales = "Sales"
        tableNameActivities = "Activities"
        tableNameAccounts = "Accounts"
        tableNameContacts = "Contacts"
        tableNameQuotes = "Quotes"
        tableNameOpps = "Opportunities"
        tableNameOppsNotes = "OpportunityNotes"
        tableNameLeads = "Leads"

        Dim Lead As DataTable = info.GetDataTable(tableNameLeads, AddressOf Leads.GetAllLeads)
        Dim activitiesTable As DataTable = info.GetDataTable(Me.tableNameActivities, Function(x) Activities.GetAllActivities(x, info.HasActivityNotes))
        Dim activitiesCompletedTable As DataTable = info.GetDataTable(Me.tableNameActivitiesCompleted, Function(x) Activities.GetAllActivitiesCompleted(GetActivitiesCompleted_Users(), x))
        Dim contactsTable As DataTable = info.GetDataTable(Me.tableNameContacts, AddressOf Contacts.GetAllContacts)
        Dim salesTable As DataTable = info.GetDataTable(Me.tableNameSales, AddressOf Sales.GetAllSales)

        Dim opportunitiesTable As DataTable = info.GetDataTable(Me.tableNameOpps, AddressOf Opportunities.GetAllOpportunities)
        Dim OppsNotes = info.GetDataTable(tableNameOppsNotes, opportunitiesTable, AddressOf OpportunityNotes.GetAllOpportunitiesNotes)
        Dim OppsLines As DataTable = info.GetDataTable(Me.tableNameOppsLines, opportunitiesTable, AddressOf DocumentItems.GetAllDocumentLines)

        Dim quotationsTable As DataTable = info.GetDataTable(Me.tableNameQuotes, AddressOf Quotations.GetAllQuotations)
        Dim accountsTable As DataTable = info.GetDataTable(Me.tableNameAccounts, AddressOf Accounts.GetAllAccounts)
        Dim QuotLines As DataTable = info.GetDataTable(Me.tableNameQuotLines, quotationsTable, AddressOf DocumentItems.GetAllDocumentLines)

        Dim SaleLines As DataTable = info.GetDataTable(Me.tableNameSaleLines, salesTable, AddressOf DocumentItems.GetAllDocumentLines)

        ds.Tables.Add(accountsTable)
        ds.Tables.Add(contactsTable)
        ds.Tables.Add(salesTable)
        ds.Tables.Add(activitiesTable)
        ds.Tables.Add(activitiesCompletedTable)
        ds.Tables.Add(quotationsTable)
        ds.Tables.Add(opportunitiesTable)
        ds.Tables.Add(OppsLines)
        ds.Tables.Add(QuotLines)
        ds.Tables.Add(SaleLines)
        ds.Tables.Add(OppsNotes)

        ' Columns.Item returns Nothing for a missing column, which is the case for every column of
        ' a skipped, empty table. The relations below are then left out.
        Dim oppNotesPuk = ds.Tables.Item(tableNameOppsNotes).Columns.Item("OpportunityId")
        ' A Hidden column mapping keeps the key column out of XML written from the DataSet.
        If oppNotesPuk IsNot Nothing Then oppNotesPuk.ColumnMapping = MappingType.Hidden
        Dim oppLinesPuk = ds.Tables.Item(tableNameOppsLines).Columns.Item("DocumentLine_DocID")
        If oppLinesPuk IsNot Nothing Then oppLinesPuk.ColumnMapping = MappingType.Hidden

        Dim quoteLinesPuk = ds.Tables.Item(tableNameQuotLines).Columns.Item("DocumentLine_DocID")
        If quoteLinesPuk IsNot Nothing Then quoteLinesPuk.ColumnMapping = MappingType.Hidden
        Dim saleLinesPuk = ds.Tables.Item(tableNameSaleLines).Columns.Item("DocumentLine_DocID")
        If saleLinesPuk IsNot Nothing Then saleLinesPuk.ColumnMapping = MappingType.Hidden

        ds.Tables.Add(Lead)
        ' Turned off before the relations are added, so the constraints those relations create are
        ' not checked against the loaded rows.
        ds.EnforceConstraints = False


        Dim parentIDCol = ds.Tables.Item(tableNameOpps).Columns.Item("OpportunityId")
        If parentIDCol IsNot Nothing AndAlso oppNotesPuk IsNot Nothing Then
            Dim dr As DataRelation = New DataRelation("OppsNotes", parentIDCol, oppNotesPuk)
            ds.Relations.Add(dr)
        End If

        If parentIDCol IsNot Nothing AndAlso oppLinesPuk IsNot Nothing Then
            ds.Relations.Add(New DataRelation("OppsLines", parentIDCol, oppLinesPuk))
        End If

        ' parentIDCol is reused here for the Quotes key.
        parentIDCol = ds.Tables.Item(tableNameQuotes).Columns.Item("QuotationId")
        Dim parentIDCol_Sales = ds.Tables.Item(tableNameSales).Columns.Item("OrderId")

        If parentIDCol IsNot Nothing AndAlso quoteLinesPuk IsNot Nothing Then
            ds.Relations.Add(New DataRelation("QuotLines", parentIDCol, quoteLinesPuk))
        End If
        If parentIDCol_Sales IsNot Nothing AndAlso saleLinesPuk IsNot Nothing Then
            ds.Relations.Add(New DataRelation("SaleLines", parentIDCol_Sales, saleLinesPuk))
        End If

        Return ds
    End Function


    Private Sub lvReports_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvReports.KeyUp
    End Sub
    Private Sub lvReports_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lvReports.DoubleClick
        ' Double-clicking a report previews it, the same as pressing Print.
        btnPrintReport_Click(sender, e)
    End Sub

    Private Function GetFilePath(item As ListViewItem) As String
        Return CStr(item.Tag)
    End Function

    Private Sub lvReports_AfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs) Handles lvReports.AfterLabelEdit
        ' The list text is never changed directly. The rename happens on disk, and LoadReports
        ' rebuilds the list from the folder.
        e.CancelEdit = True
        Try
            Dim item As ListViewItem = lvReports.Items.Item(e.Item)
            Dim filePath = GetFilePath(item)

            ' An empty label or one that differs only in case is ignored; for example, renaming
            ' "Sales" to "sales" does nothing.
            If String.IsNullOrEmpty(e.Label) OrElse e.Label.Equals(lvReports.Items.Item(e.Item).Text, StringComparison.InvariantCultureIgnoreCase) Then
                Return
            End If

            ' RenameFile takes a bare new name, so the file stays in the reports folder. Failures
            ' such as an existing file with that name are reported through LogService.
            My.Computer.FileSystem.RenameFile(filePath, e.Label & ".repx")
            LoadReports()
        Catch ex As Exception
            LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub lvReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvReports.SelectedIndexChanged
        ' The delete, edit and print buttons are usable only while an item is selected.
        If (lvReports.SelectedItems.Count > 0) Then
            EnableButtons()
        Else
            DisableButtons()
        End If
    End Sub
    Private Sub EnableButtons()
        btnDeletReport.Enabled = True
        btnEditReport.Enabled = True
        btnPrintReport.Enabled = True
    End Sub
    Private Sub DisableButtons()
        btnDeletReport.Enabled = False
        btnEditReport.Enabled = False
        btnPrintReport.Enabled = False
    End Sub
    ''' <summary>
    ''' Overridable name given to a new XtraReport.
    ''' </summary>
    Protected Overridable Function GetNewReportName() As String
        Return "New Report"
    End Function
    Private Sub btnNewReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewReport.Click
        Using inputForm As New CreateSimpleItemForm
            inputForm.Text = "New Report Name"
            inputForm.ItemCaption = "Report name"
            Dim res As DialogResult = inputForm.ShowDialog(Me)
            If res = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                ' The entered name is kept for the designer title handler.
                reportName = String.Copy(inputForm.ItemName)

                Dim ds As DataSet

                Dim report As New DevExpress.XtraReports.UI.XtraReport()
                report.Name = GetNewReportName()

                ' With no file path, ReportInfo is in design mode, so every table is loaded for
                ' the designer's field list.
                ds = GetDataSet(CreateReportInfo(Nothing))
                report.DataSource = ds

                Using repForm As New DevExpress.XtraReports.UserDesigner.XRDesignFormEx
                    repForm.OpenReport(report)
                    ' Setting FileName makes the designer save into the reports folder under the
                    ' entered name; LoadReports afterwards picks up the new file.
                    repForm.FileName = String.Format("{0}\{1}.repx", Me.GetReportsFolder, inputForm.ItemName)

                    ' The designer can change its own title; this handler puts back "Report
                    ' Designer - name". It is removed once the dialog closes.
                    AddHandler repForm.TextChanged, AddressOf designer_TextChanged

                    repForm.Text = "Report Designer - " & reportName
                    repForm.ShowDialog()
                    RemoveHandler repForm.TextChanged, AddressOf designer_TextChanged
                End Using
                LoadReports()
                Me.Cursor = Cursors.Default
            End If
        End Using
    End Sub

    Private Function GetVerbByText(coll As System.ComponentModel.Design.DesignerVerbCollection, text As String) As System.ComponentModel.Design.DesignerVerb
        For Each verb As System.ComponentModel.Design.DesignerVerb In coll
            If verb.Text = text Then Return verb
        Next
        Return Nothing
    End Function
    Private Sub designer_TextChanged(sender As Object, e As System.EventArgs)
        DirectCast(sender, Control).Text = "Report Designer - " & reportName
    End Sub
    Private Sub preview_TextChanged(sender As Object, e As System.EventArgs)
        DirectCast(sender, Control).Text = "Report Preview - " & reportName
    End Sub

    Private Sub btnEditReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditReport.Click
        Me.Cursor = Cursors.WaitCursor

        Try
            reportName = lvReports.SelectedItems(0).Text
            Dim filePath As String = lvReports.SelectedItems(0).Tag.ToString()

            Using report = DevExpress.XtraReports.UI.XtraReport.FromFile(filePath, True)
                ' A layout that cannot be loaded is removed by reusing the delete handler on the
                ' selected item.
                If report Is Nothing Then
                    btnDeletReport_Click(sender, e)
                    LoadReports()
                    Return
                End If

                Dim ds As DataSet
                Try
                    ' The file is opened exclusively for read/write and closed at once, to check
                    ' the designer will be able to save over it. A lock held elsewhere or a
                    ' read-only file shows an error and stops the edit. The Finally block still
                    ' resets the cursor.
                    Using s As IO.Stream = IO.File.Open(filePath, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                    End Using
                Catch ex As IO.IOException
                    WellaBexApp.ShowEx(New Exception(String.Format("Cannot open report in Read/Write mode: '{0}'" & Environment.NewLine & ex.Message, filePath), ex))
                    Return
                Catch ex As UnauthorizedAccessException
                    WellaBexApp.ShowEx(New Exception(String.Format("Cannot open report in Read/Write mode: '{0}'" & Environment.NewLine & ex.Message, filePath), ex))
                    Return
                End Try

                ds = GetDataSet(CreateReportInfo(Nothing))
                report.DataSource = ds

                Using repForm As New DevExpress.XtraReports.UserDesigner.XRDesignFormEx
                    repForm.OpenReport(report)
                    ' Saving overwrites the same file the layout was loaded from.
                    repForm.FileName = lvReports.SelectedItems(0).Tag.ToString()

                    AddHandler repForm.TextChanged, AddressOf designer_TextChanged

                    repForm.Text = "Report Designer - " & reportName
                    repForm.ShowDialog()
                    RemoveHandler repForm.TextChanged, AddressOf designer_TextChanged
                End Using
                LoadReports()
            End Using
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Function CreateReportInfo(filePath As String) As ReportInfo
        Dim info As New ReportInfo(filePath)
        info.DateMin = calendarStart.Value
        ' The end date is moved one day later so the whole last day falls in range; for example,
        ' an end picker set to 10 March gives a DateMax of 11 March.
        info.DateMax = Me.CalendarEnd.Value.AddDays(1)
        Return info
    End Function

    Private Sub btnPrintReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrintReport.Click
        Try
            If lvReports.SelectedItems.Count <= 0 Then Return
            Me.Cursor = Cursors.WaitCursor
            reportName = lvReports.SelectedItems(0).Text
            Dim filePath As String = lvReports.SelectedItems(0).Tag.ToString()

            Using report = DevExpress.XtraReports.UI.XtraReport.FromFile(filePath, True)
                ' Built from the file path, so only tables the layout mentions are queried and
                ' Sample stays False.
                Dim info = CreateReportInfo(filePath)

                ' The DataSet is disposed only after the modal preview closes.
                Using ds = GetDataSet(info)
                    report.DataSource = ds

                    report.ShowPreviewDialog()
                End Using

            End Using
        Catch ex As Exception
            LogService.ShowEx(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnDeletReport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDeletReport.Click
        If lvReports.SelectedItems.Count <= 0 Then Return
        Try
            Dim filePath As String = CStr(lvReports.SelectedItems.Item(0).Tag)

            ' The file is removed from disk, and the list is rebuilt from the folder.
            IO.File.Delete(filePath)
            LoadReports()
        Catch ex As Exception
            LogService.ShowEx(ex)
        End Try

    End Sub

    Private Sub lvReports_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles lvReports.Leave
        ' Keeps the selected report highlighted after focus moves to the buttons.
        lvReports.HideSelection = False
    End Sub

End Class
