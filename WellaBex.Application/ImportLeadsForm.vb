' Runs a multi-page wizard for importing leads, where the item picked in the import-type list
' decides which source page follows the start page and which page Back returns to. For Excel, the
' chosen workbook is scanned once into two parallel per-sheet lists: one holds the header names
' and one holds the used range. A mapping grid pairs each lead field with a sheet column and is
' pre-filled by matching names. Next on the mapping page starts a background worker that builds a
' result table with one column per mapping row, and only the Excel branch fills it with rows. Next
' on the progress page resolves Owner and LeadStatus text into ID columns.
#Region "Using statements"

Imports System.ComponentModel
Imports System.IO
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.Excel
Imports System.Runtime.InteropServices
Imports Janus.Windows.GridEX

#End Region

Partial Public Class ImportLeadsForm
    ''' <summary>
    ''' Set from the selected list item's Tag only when moving forward from the start page, then
    ''' read by the worker and exposed through ImportType.
    ''' </summary>
    Private _importType As String
    ''' <summary>
    ''' Holds one entry per sheet in the order GetExcelSheets reads them, indexed by the sheet
    ''' combo's SelectedIndex. Each bound is stored one higher than the value ExcelHelper reports.
    ''' </summary>
    Private _listSheetUsedRanges As List(Of SheetUsedRange)
    ''' <summary>
    ''' Parallel to _listSheetUsedRanges. Each non-empty header list gets a blank first entry, which
    ''' gives the dropdown an empty choice and shifts every real header up by one index.
    ''' </summary>
    Private _listSheetHeader As List(Of List(Of String))
    ''' <summary>
    ''' Starts True, so the designed layout includes the sheet selector row. The flag lets
    ''' Enable/DisableMappingTableSelect shift controls by 27 pixels only once per state change.
    ''' </summary>
    Private _tableSelectEnabled As Boolean = True

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub lvImportType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvImportType.SelectedIndexChanged
        ' SelectedIndexChanged also fires when the old item is deselected, so the description is
        ' updated only when an item is actually selected.
        If lvImportType.SelectedItems.Count > 0 Then
            lblDescription.Text = lvImportType.SelectedItems(0).ToolTipText
        End If
    End Sub

    ''' <summary>
    ''' Kept out of the designer and its serialized code, because the value lives entirely in the
    ''' checkbox.
    ''' </summary>
    <Browsable(False)> <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property AssignToSelf() As Boolean
        Get
            Return chkAssignToSelf.Checked
        End Get
        Set(ByVal value As Boolean)
            chkAssignToSelf.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to Skip whenever neither overwrite radio button is checked.
    ''' </summary>
    Public ReadOnly Property LeadDuplicateMode() As TreatDuplicatesMode
        Get
            If rbLeadDuplicatesOverwriteBlanks.Checked Then
                Return TreatDuplicatesMode.OverwriteBlankFields
            ElseIf rbLeadDuplicatesOverwriteAll.Checked Then
                Return TreatDuplicatesMode.OverwriteAllFields
            End If
            Return TreatDuplicatesMode.Skip
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
        ' Selecting the first item raises SelectedIndexChanged, which fills the description. The
        ' list must therefore hold at least one item when the form loads.
        lvImportType.Items(0).Selected = True
    End Sub

    Public ReadOnly Property ImportType() As String
        Get
            Return _importType
        End Get
    End Property

    ''' <summary>
    ''' Routes pages by setting e.NewIndex explicitly instead of relying on page order. Back from a
    ''' source page goes to the start page, and Back from the mapping page goes to the page of the
    ''' chosen source. Forward steps from the Excel, mapping and progress pages also run work and
    ''' cancel the switch when that work fails. When the mapping page succeeds, NewIndex is left at
    ''' the wizard's own next page.
    ''' </summary>
    Private Sub wizard1_BeforeSwitchPages(ByVal sender As Object, ByVal e As Wizard.BeforeSwitchPagesEventArgs) Handles wizard1.BeforeSwitchPages
        'e.OldIndex – the index of the old page
        'e.NewIndex – the index of the new Page
        If lvImportType.SelectedItems.Count = 0 Then
            ' Every route below depends on the selected item's Tag, so no page change of any kind
            ' is allowed without a selection.
            e.Cancel = True
            Return
        End If
        ' For example, OldIndex 3 and NewIndex 2 give 1 > 0, which counts as going back; equal
        ' indices count as forward.
        Dim goingBack As Boolean = (e.OldIndex - e.NewIndex) > 0

        Dim currentPage As WizardPage = wizard1.Pages(e.OldIndex)
        If goingBack Then
            Select Case currentPage.Name
                Case itemMappingPage.Name
                    ' The "outlook" tag has no source page here, so Back from the mapping page
                    ' returns it straight to the start page. For "sql", the radio button picks
                    ' between the file page and the server page.
                    Select Case CStr(lvImportType.SelectedItems(0).Tag)
                        Case "outlook"
                            e.NewIndex = wizard1.Pages.IndexOf(startPage)
                        Case "excel"
                            e.NewIndex = wizard1.Pages.IndexOf(excelPage)
                        Case "access"
                            e.NewIndex = wizard1.Pages.IndexOf(accessPage)
                        Case "dbf"
                            e.NewIndex = wizard1.Pages.IndexOf(dbfPage)
                        Case "sql"
                            If rdbSqlFile.Checked Then
                                e.NewIndex = wizard1.Pages.IndexOf(sqlFilePage)
                            Else
                                e.NewIndex = wizard1.Pages.IndexOf(sqlServerPage)
                            End If
                    End Select
                Case excelPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(startPage)
                Case accessPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(startPage)
                Case dbfPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(startPage)
                Case sqlSelectPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(startPage)
                Case sqlServerPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(sqlSelectPage)
                Case sqlFilePage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(sqlSelectPage)
            End Select
        Else 'going forward
            Select Case currentPage.Name
                Case startPage.Name
                    ' Captured only at this step, so ImportType reflects the choice made on the
                    ' last forward move from the start page.
                    _importType = CStr(lvImportType.SelectedItems(0).Tag)
                    Select Case _importType
                        Case "excel"
                            e.NewIndex = wizard1.Pages.IndexOf(excelPage)
                        Case "access"
                            e.NewIndex = wizard1.Pages.IndexOf(accessPage)
                        Case "dbf"
                            e.NewIndex = wizard1.Pages.IndexOf(dbfPage)
                        Case "sql"
                            e.NewIndex = wizard1.Pages.IndexOf(sqlSelectPage)
                        ' "outlook" and any other unlisted tag stop here, so those types never get
                        ' past the start page.
                        Case Else
                            e.Cancel = True
                            Return
                    End Select
                Case sqlSelectPage.Name
                    If rdbSqlFile.Checked Then
                        e.NewIndex = wizard1.Pages.IndexOf(sqlFilePage)
                    Else
                        e.NewIndex = wizard1.Pages.IndexOf(sqlServerPage)
                    End If
                Case excelPage.Name
                    ' ExcelMapping must run first: it rebuilds the mapping table and empties the
                    ' sheet combo before GetExcelTables refills it. The cancel flag comes from the
                    ' sheet scan, and NewIndex is assigned either way.
                    ExcelMapping()
                    e.Cancel = Not GetExcelTables()
                    e.NewIndex = wizard1.Pages.IndexOf(itemMappingPage)
                Case accessPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(itemMappingPage)
                Case dbfPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(itemMappingPage)
                Case sqlFilePage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(itemMappingPage)
                Case sqlServerPage.Name
                    e.NewIndex = wizard1.Pages.IndexOf(itemMappingPage)
                Case itemMappingPage.Name
                    ' StartItemImport only launches the worker, so the wizard moves on while
                    ' reading continues. Next and Back stay disabled until RunWorkerCompleted.
                    If Not StartItemImport() Then
                        e.Cancel = True
                        Return
                    End If
                Case accountProgressPage.Name
                    Dim dt As DataTable
                    ' This is Nothing when the worker found no rows or was cancelled, because the
                    ' grid is then left unbound. FillOwners lets a Nothing table pass.
                    dt = CType(gridItemsResult.DataSource, DataTable)
                    If Not FillOwners(dt) Then
                        e.Cancel = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Builds one string column per mapping row, in the same order as
    ''' the rows, so result column i matches mapping row i. A repeated field name gets a numeric
    ''' suffix: a detail field named "Email" becomes "Email_1", and a third one becomes "Email_2".
    ''' </summary>
    Private Sub bgItemsWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgItemsWorker.DoWork
        Dim dt As New DataTable("Leads")
        For Each row As DataRow In CType(gridItemMapping.DataSource, System.Data.DataTable).Rows
            ' Column 0 of the mapping table is the lead field name.
            Dim name As String = String.Copy(row(0).ToString())
            Dim col As DataColumn = Nothing
            If dt.Columns.Contains(name) Then
                Dim num As Integer = 1
                While col Is Nothing
                    Dim numberName As String = String.Format("{0}_{1}", name, num)
                    If dt.Columns.Contains(numberName) Then
                        num += 1
                    Else
                        col = dt.Columns.Add(numberName)
                    End If
                End While
            Else
                col = dt.Columns.Add(name)
            End If
        Next
        ' Only Excel fills rows. Other types return the empty table that holds the column
        ' structure.
        Select Case Me._importType
            Case "excel"
                ' Setting e.Cancel makes RunWorkerCompleted see Cancelled, so a failed or missing
                ' file shows no result at all.
                e.Cancel = ExcelItemsDoWork(dt)
        End Select
        e.Result = dt
    End Sub

    Private Sub bgItemsWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgItemsWorker.ProgressChanged
        ' The worker's reported percentage is assigned to the bar unchanged.
        pbItemsProgress.Value = e.ProgressPercentage
    End Sub

    Private Sub bgItemsWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgItemsWorker.RunWorkerCompleted
        ' On cancellation the result label and grid stay in the cleared state left by
        ' StartItemImport. Both buttons are re-enabled in every case.
        If Not e.Cancelled Then
            Dim items As DataTable = DirectCast(e.Result, DataTable)
            lblItemsResult.Text = "Found " & items.Rows.Count.ToString & " items."
            ' With zero rows the grid stays hidden and unbound, so the next step sees a Nothing
            ' table.
            If items.Rows.Count > 0 Then
                gridItemsResult.DataSource = items
                gridItemsResult.RetrieveStructure()
                gridItemsResult.Visible = True
            End If
        End If
        wizard1.NextEnabled = True
        wizard1.BackEnabled = True
    End Sub

    ''' <summary>
    ''' Reads the MappingField column through the late-bound DataSource. TryCast yields Nothing for
    ''' DBNull or for a value that is not a String.
    ''' </summary>
    Private Function GetMappedValue(ByVal rowIdx As Integer) As String
        Return TryCast(gridItemMapping.DataSource.Rows(rowIdx)(1), String)
    End Function

    Private Function StartItemImport() As Boolean
        Dim companyNameField As String
        Dim firstNameField As String
        Dim lastNameField As String
        Dim emailField As String

        ' These indices depend on the row order in TableMapping: 0 CompanyName, 1 FirstName, 3
        ' LastName, 10 Email. Reordering those rows would make this check read other fields.
        firstNameField = GetMappedValue(1)
        lastNameField = GetMappedValue(3)
        companyNameField = GetMappedValue(0)
        emailField = GetMappedValue(10)

        ' At least one of these four must be mapped, and every other field is optional.
        If String.IsNullOrWhiteSpace(companyNameField) AndAlso _
           String.IsNullOrWhiteSpace(firstNameField) AndAlso _
           String.IsNullOrWhiteSpace(lastNameField) AndAlso _
           String.IsNullOrWhiteSpace(emailField) Then
            WellaBexApp.Show(Me, "Select a mapping for at least one of the following: Company Name, First Name, Last Name, or Email", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Clears earlier results before the new run, so a second pass never shows stale rows.
        pbItemsProgress.Value = 0
        lblItemsResult.Text = ""
        gridItemsResult.Visible = False
        gridItemsResult.DataSource = Nothing

        ' Both buttons are re-enabled only in RunWorkerCompleted, which keeps the user on this
        ' page while the file is read.
        wizard1.NextEnabled = False
        wizard1.BackEnabled = False
        bgItemsWorker.RunWorkerAsync()
        Return True
    End Function

    Private Sub ExcelMapping()
        ' Shows the sheet selector and relabels the mapping column. The dropdown list is dropped
        ' until a sheet is chosen, and clearing the combo lets GetExcelTables rebind it from
        ' scratch.
        EnableMappingTableSelect()
        Label5.Text = "Select Sheet:"
        TableMapping()
        With gridItemMapping.CurrentTable.Columns("MappingField")
            .Caption = "Excel Field"
            .EditValueList = Nothing
        End With
        cmbItemMappingTable.DataSource = Nothing
    End Sub

    Private Sub TableMapping()
        ' The first 26 rows are fixed built-in fields, followed by one row per lead detail field.
        ' Row order sets the indices used by StartItemImport and the column order of the result
        ' table. Assigning DataSource discards any earlier mapping.
        Dim dt As New DataTable("ItemMapping")
        dt.Columns.Add("ItemField")
        dt.Columns.Add("MappingField")
        dt.Rows.Add("CompanyName", "")
        dt.Rows.Add("FirstName", "")
        dt.Rows.Add("MiddleName", "")
        dt.Rows.Add("LastName", "")
        dt.Rows.Add("PrefixName", "")
        dt.Rows.Add("SuffixName", "")
        dt.Rows.Add("Salutation", "")
        dt.Rows.Add("Title", "")
        dt.Rows.Add("Phone", "")
        dt.Rows.Add("Phone Ext", "")
        dt.Rows.Add("Email", "")
        dt.Rows.Add("Mobile", "")
        dt.Rows.Add("Fax", "")
        dt.Rows.Add("Address1", "")
        dt.Rows.Add("Address2", "")
        dt.Rows.Add("City", "")
        dt.Rows.Add("State", "")
        dt.Rows.Add("Zip", "")
        dt.Rows.Add("Country", "")
        dt.Rows.Add("Website", "")
        dt.Rows.Add("Notes", "")
        dt.Rows.Add("LeadSource", "")
        dt.Rows.Add("LeadStatus", "")
        dt.Rows.Add("LeadStage", "")
        dt.Rows.Add("LeadQuality", "")
        dt.Rows.Add("Owner", "")

        Dim details As ObjectDetailFieldList = GlobalCache.Instance.GetLeadDetailFieldList(True)
        For Each field As ObjectDetailFieldInfo In details
            dt.Rows.Add(field.Name, "")
        Next
        gridItemMapping.DataSource = dt
    End Sub

    ''' <summary>
    ''' Adds ID columns resolved from text and returns False at the first value it cannot resolve,
    ''' leaving the wizard on the current page. Rows before the failing one keep their filled IDs.
    ''' Empty values become DBNull.
    ''' </summary>
    Private Function FillOwners(ByVal dt As DataTable) As Boolean
        If dt IsNot Nothing Then
            If dt.Columns.Contains("Owner") Then
                If Not dt.Columns.Contains("OwnerID") Then
                    dt.Columns.Add(New DataColumn("OwnerID", GetType(Guid)))
                End If
                ' A user found once is cached under the typed text, the user name, the email when
                ' present and the full name, all compared without case under the current culture.
                ' For example, if row 1 says alias A and finds full name B, a later row that says
                ' B is resolved without another FindUser call.
                Dim userDictionary As New Dictionary(Of String, Guid)(StringComparer.CurrentCultureIgnoreCase)
                For Each row As DataRow In dt.Rows
                    Dim s As String = UIUtils.GetStr(row, "Owner", 32)
                    If Not String.IsNullOrEmpty(s) Then
                        If Not userDictionary.ContainsKey(s) Then
                            Dim user As BusinessLayer.User = BusinessLayer.User.FindUser(s)

                            If user Is Nothing Then
                                WellaBexApp.Show(Me, String.Format("User with name '{0}' cannot be identified, please correct results", s), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Return False
                            End If
                            userDictionary(s) = user.UserId
                            userDictionary(user.UserName) = user.UserId
                            If Not String.IsNullOrEmpty(user.Email) Then
                                userDictionary(user.Email) = user.UserId
                            End If
                            userDictionary(user.FullName) = user.UserId
                        End If
                        row("OwnerID") = userDictionary(s)
                    Else
                        row("OwnerID") = DBNull.Value
                    End If
                Next
            End If
            If dt.Columns.Contains("LeadStatus") Then
                If Not dt.Columns.Contains("LeadStatusID") Then
                    dt.Columns.Add(New DataColumn("LeadStatusID", GetType(Guid)) With {.AllowDBNull = True})
                End If

                ' Status names become keys compared with invariant culture and no case.
                ' ToDictionary throws if two known names differ only in case.
                Dim dic As Dictionary(Of String, NameWithId) = ObjectTypeID.GetKnownLeadStatusID().ToDictionary(Function(x) x.Name, StringComparer.InvariantCultureIgnoreCase)
                For Each row As DataRow In dt.Rows
                    Dim name As String = UIUtils.GetStr(row, "LeadStatus", 32)
                    If String.IsNullOrEmpty(name) Then
                        row("LeadStatusID") = DBNull.Value
                        Continue For
                    ElseIf dic.ContainsKey(name) Then
                        row("LeadStatusID") = dic(name).Id
                    Else
                        ' The message lists every known status name so the user can correct the
                        ' grid before pressing Next again.
                        WellaBexApp.Show(Me, String.Format("Lead status '{0}' is unknown, please correct results. Known statuses: {1}", name, String.Join(", ", dic.Values.[Select](Function(c) c.Name))), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If
                Next
            End If
        End If
        ' A Nothing table, or one without Owner or LeadStatus columns, passes unchanged.
        Return True
    End Function
    ''' <summary>
    ''' Returns False when the scan yields no sheets, whether the file is missing, unreadable or
    ''' empty, so the wizard stays on the Excel page. Otherwise the first sheet is selected and
    ''' auto-mapping is applied explicitly.
    ''' </summary>
    Private Function GetExcelTables() As Boolean
        Dim res As Boolean = True
        Dim sheets As List(Of String) = GetExcelSheets()
        If sheets.Count = 0 Then
            Return False
        End If
        cmbItemMappingTable.DataSource = sheets
        cmbItemMappingTable.SelectedValue = sheets(0)
        SetItemMappingFields()
        Return res
    End Function

    Private Function GetExcelSheets() As List(Of String)
        Dim res As New List(Of String)
        If Not File.Exists(txtExcelFileName.Text) Then
            WellaBexApp.Show("File not exist.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return res
        End If
        Try
            ' FileShare.ReadWrite lets the workbook be read while another program has it open for
            ' writing.
            Using fileStream As FileStream = File.Open(txtExcelFileName.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' Both lists are rebuilt on every scan, so they always describe the file named at
                ' this moment.
                _listSheetUsedRanges = New List(Of SheetUsedRange)
                _listSheetHeader = New List(Of List(Of String))()
                For Each sheet As WorksheetInfo In ExcelHelper.GetExcelSheets(fileStream)
                    Dim currentSheetHeader As New List(Of String)(sheet.ColumnHeaders)
                    If currentSheetHeader.Count > 0 Then
                        currentSheetHeader.Insert(0, "")
                    End If
                    _listSheetHeader.Add(currentSheetHeader)
                    Dim rng As New SheetUsedRange()
                    ' Each bound is stored one higher. For example, StartColumn 0 becomes
                    ' startColumn 1, which the column arithmetic in ExcelItemsDoWork builds on.
                    rng.startRow = sheet.StartRow + 1
                    rng.endRow = sheet.EndRow + 1
                    rng.endColumn = sheet.EndColumn + 1
                    rng.startColumn = sheet.StartColumn + 1
                    _listSheetUsedRanges.Add(rng)
                    res.Add(sheet.Name)
                Next
            End Using
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
            ' Returns the names gathered before the failure, and the two lists hold the same
            ' number of entries as those names.
            Return res
        End Try

        Return res
    End Function

    Private Sub btnBrowseExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExcel.Click
        If browseWorkbook.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            txtExcelFileName.Text = browseWorkbook.FileName
        End If
    End Sub

    ''' <summary>
    ''' Clears the mapping, fills the dropdown with the selected sheet's headers sorted with the
    ''' blank entry, then matches each lead field. Matching tries the exact header first, then a
    ''' fixed alias for six fields. A field containing a space is then looked up by the text before
    ''' that space. For example, "Phone Ext" with only a "Phone" header maps to the same Phone
    ''' column.
    ''' </summary>
    Private Sub SetExcelItemFields()
        ClearItemMapping()
        With gridItemMapping.CurrentTable.Columns("MappingField")
            .EditValueList = Nothing
            ' With no sheet selected, the mapping stays cleared and no dropdown is offered.
            If cmbItemMappingTable.SelectedIndex < 0 Then
                Return
            End If
            Dim lst As New GridEXValueListItemCollection()
            Dim headerRow As List(Of String) = New List(Of String)(_listSheetHeader(cmbItemMappingTable.SelectedIndex))
            For Each field As String In headerRow
                lst.Add(field, field)
            Next
            lst.Sort()
            .EditValueList = lst
            Dim i As Integer
            For i = 0 To gridItemMapping.RecordCount - 1
                Dim r As GridEXRow = gridItemMapping.GetRow(i)
                Dim itemField As String = CStr(r.Cells(0).Value)
                If Not String.IsNullOrEmpty(itemField) Then
                    Dim li As GridEXValueListItem = lst(itemField)
                    If li Is Nothing Then
                        ' Compared in lower case, so the cases below are written in lower case.
                        Select Case itemField.ToLower()
                            Case "companyname"
                                If lst("Account") IsNot Nothing Then
                                    li = lst("Account")
                                End If
                            Case "firstname"
                                If lst("First Name") IsNot Nothing Then
                                    li = lst("First Name")
                                End If
                            Case "lastname"
                                If lst("Last Name") IsNot Nothing Then
                                    li = lst("Last Name")
                                End If
                            Case "zip"
                                If lst("Postal Code") IsNot Nothing Then
                                    li = lst("Postal Code")
                                End If
                            Case "notes"
                                If lst("Description") IsNot Nothing Then
                                    li = lst("Description")
                                End If
                            Case "leadsource"
                                If lst("Lead Source") IsNot Nothing Then
                                    li = lst("Lead Source")
                                End If
                        End Select
                        ' This lookup runs after the aliases and replaces their result whenever
                        ' the field contains a space, even when the shorter name is not found.
                        Dim index As Integer = itemField.IndexOf(" "c)
                        If index > 0 Then
                            itemField = itemField.Substring(0, index)
                            li = lst(itemField)
                        End If
                    End If
                    If li IsNot Nothing Then
                        r.BeginEdit()
                        r.Cells(1).Value = li.Value
                        r.EndEdit()
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Called through Invoke from the worker thread and returns the mapped header text for one
    ''' mapping row.
    ''' </summary>
    Private Function GetItemsCell1Value(ByVal rowIndex As Integer) As String
        Return gridItemMapping.GetRows()(rowIndex).Cells(1).Value.ToString()
    End Function

    ''' <summary>
    ''' Reads one cell through a late-bound sheet object. Any index of zero or below gives an empty
    ''' string, and the cell reference is released before its value is returned.
    ''' </summary>
    Private Function GetValue(ByVal columnIndex As Long, ByVal rowIndex As Long, ByVal sheet As Object) As String
        If (rowIndex <= 0) Or (columnIndex <= 0) Then
            Return ""
        End If
        Dim refObj As Object = sheet.Cells(rowIndex, columnIndex)
        Dim valObj As Object = refObj.Value
        NAR(refObj)
        If valObj Is Nothing Then
            Return ""
        Else
            Return valObj.ToString
        End If
    End Function

    ''' <summary>
    ''' Returns True to signal cancellation. Control values are read through Invoke because the
    ''' worker thread runs this. The Finally block reports progress on every path, including the
    ''' early returns.
    ''' </summary>
    Private Function ExcelItemsDoWork(ByVal table As DataTable) As Boolean
        Try
            Dim fileName As String = CStr(Me.Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
            If Not File.Exists(fileName) Then
                Return True
            End If

            bgItemsWorker.ReportProgress(50000)
            If (bgItemsWorker.CancellationPending = True) Then
                ' A cancellation request is checked only once, before the file is read, and the
                ' table is emptied so no partial rows escape.
                table.Clear()
                Return True
            End If
            Dim sheetIndex As Integer = CInt(Me.Invoke(New Func(Of Integer)(Function() cmbItemMappingTable.SelectedIndex)))
            Dim sheetName As String = CStr(Me.Invoke(New Func(Of String)(Function() cmbItemMappingTable.Text)))
            Dim mr As SheetUsedRange = _listSheetUsedRanges(sheetIndex)
            Dim sheetReader As List(Of String) = _listSheetHeader(sheetIndex)

            Dim dic As New Dictionary(Of Integer, Integer)()
            For i As Integer = 0 To table.Columns.Count - 1
                ' Maps result column i to a sheet column: startColumn + header index - 1. For
                ' example, StartColumn 2 (stored as 3) and "Email" as the fourth original header
                ' (index 4 after the blank) give 3 + 4 - 1 = 6. An unmapped field finds the blank
                ' at index 0 and gives 2.
                dic.Add(i, CType(mr.startColumn + sheetReader.IndexOf(Me.Invoke(New GetRowCell1Delegate(AddressOf GetItemsCell1Value), i).ToString()) - 1, Integer))
            Next
            Dim fileStream As FileStream = File.Open(fileName, FileMode.Open, FileAccess.Read, _
       FileShare.ReadWrite)
            ' Using closes the stream even if ReadDataTables throws.
            Using fileStream
                Dim td As New TableData()
                td.DataTable = table
                td.Name = sheetName
                td.MappedColumns = dic
                ExcelHelper.ReadDataTables(fileStream, New TableData() {td})
            End Using
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
            ' Any failure empties the table and reports cancellation, so nothing half-read reaches
            ' the result grid.
            table.Clear()
            Return True
        Finally
            bgItemsWorker.ReportProgress(1000000)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Restores the sheet selector row and moves the label and grid down 27 pixels. The flag makes
    ''' repeated calls harmless.
    ''' </summary>
    Private Sub EnableMappingTableSelect()
        If Not _tableSelectEnabled Then
            _tableSelectEnabled = True
            Label5.Visible = True
            cmbItemMappingTable.Visible = True
            Label4.Location = New Point(Label4.Left, Label4.Top + 27)
            gridItemMapping.Location = New Point(gridItemMapping.Left, gridItemMapping.Top + 27)
            gridItemMapping.Size = New Size(gridItemMapping.Size.Width, gridItemMapping.Size.Height - 27)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of EnableMappingTableSelect: hides the row and gives its 27 pixels back to the grid.
    ''' </summary>
    Private Sub DisableMappingTableSelect()
        If _tableSelectEnabled Then
            _tableSelectEnabled = False
            Label5.Visible = False
            cmbItemMappingTable.Visible = False
            Label4.Location = New Point(Label4.Left, Label4.Top - 27)
            gridItemMapping.Location = New Point(gridItemMapping.Left, gridItemMapping.Top - 27)
            gridItemMapping.Size = New Size(gridItemMapping.Size.Width, gridItemMapping.Size.Height + 27)
        End If
    End Sub

    Private Sub ClearItemMapping()
        For Each r As GridEXRow In gridItemMapping.GetRows()
            r.BeginEdit()
            ' Sets an empty string rather than Nothing, so GetItemsCell1Value can call ToString
            ' and IndexOf finds the blank header.
            r.Cells(1).Value = ""
            r.EndEdit()
        Next
    End Sub
    Protected Shared Sub NAR(ByVal o As Object)
        Try
            ' ReleaseComObject throws for objects that are not COM wrappers, and the empty Catch
            ' absorbs that.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    Private Sub SetItemMappingFields()
        ' Only "excel" has field auto-mapping, and other tags leave the mapping grid untouched.
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                SetExcelItemFields()
        End Select
    End Sub
    Private Sub cmbItemMappingTable_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbItemMappingTable.SelectedIndexChanged
        ' Changing the sheet reruns auto-mapping, which discards any manual mapping made for the
        ' previous sheet.
        SetItemMappingFields()
    End Sub
End Class
