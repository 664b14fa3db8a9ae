' Loads the sheet list of an Excel workbook into the form and reads the chosen sheets into
' DataTables for import. GetExcelSheets fills two parallel lists, `_listSheetHeader` and
' `_listSheetUsedRanges`, with one entry per sheet that has column headers. GetExcelTables puts
' those sheet names into every mapping combo after a leading "(skip)" entry, so combo index n maps
' to list entry n-1. The per-entity DoWork functions run on background workers and read the file
' name, selected sheet and mapping grid through Invoke. They turn each mapped header into a sheet
' column position and hand the filled TableData to ExcelHelper.ReadDataTables. GetExcelTables must
' run before any DoWork call, because the DoWork functions index the two lists by the combo
' selection.
Imports ALLALIO.LogService
Imports ALLALIO.Extensions
Imports System.IO
Imports System.ComponentModel
Imports WellaBex.Excel
Imports System.IO.File
Imports WellaBex.WinControls
Imports WellaBex.BusinessLayer


Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False when no file is chosen, the file is missing, or no sheet has headers, and True
    ''' otherwise. If opening the workbook throws after the message is shown, the sheets collected
    ''' so far are returned, so an empty result also shows the no-tables message here.
    ''' </summary>
    Private Function GetExcelTables() As Boolean
        Dim result = True
        Dim tables = GetExcelSheets()
        If tables Is Nothing Then
            Return False
        End If
        If tables.Count = 0 Then
            WellaBexApp.Show("Selected Excel workbook does not contain any valid tables.")
            Return False
        End If

        ' Index 0 of every combo becomes "(skip)" and each real sheet moves up by one. The DoWork
        ' functions rely on this by treating SelectedIndex <= 0 as skip and reading list entry
        ' SelectedIndex-1.
        tables.Insert(0, "(skip)")
        Dim refTables As New List(Of String)(tables)
        Dim ordTables As New List(Of String)(tables)
        Dim quoteTables As New List(Of String)(tables)

        cmbAccountMappingTable.Items.Clear()
        cmbContactMappingTable.Items.Clear()
        cmbOpportunityMappingTable.Items.Clear()
        cmbActivityMappingTable.Items.Clear()
        cmbSaleMappingTable.Items.Clear()
        cmbQuotationMappingTable.Items.Clear()
        cmbCampaignMappingTable.Items.Clear()
        cmbCaseMappingTable.Items.Clear()

        For Each table As String In tables
            cmbAccountMappingTable.Items.Add(table)
            cmbContactMappingTable.Items.Add(table)
            cmbOpportunityMappingTable.Items.Add(table)
            cmbActivityMappingTable.Items.Add(table)
            cmbSaleMappingTable.Items.Add(table)
            cmbQuotationMappingTable.Items.Add(table)
            cmbCampaignMappingTable.Items.Add(table)
            cmbCaseMappingTable.Items.Add(table)

        Next
        ' Index 1 always exists here, because tables holds at least one sheet plus "(skip)".
        ' Accounts and contacts default to the first sheet and all other entities default to skip.
        cmbAccountMappingTable.SelectedIndex = 1
        cmbContactMappingTable.SelectedIndex = 1
        cmbOpportunityMappingTable.SelectedIndex = 0
        cmbQuotationMappingTable.SelectedIndex = 0
        cmbActivityMappingTable.SelectedIndex = 0
        cmbSaleMappingTable.SelectedIndex = 0
        cmbCampaignMappingTable.SelectedIndex = 0
        cmbCaseMappingTable.SelectedIndex = 0
        ' These run only after every combo has its new items and selection.
        SetAccountMappingFields()
        SetContactMappingFields()
        SetOpportunityMappingFields()
        SetActivityMappingFields()
        SetQuotationMappingFields()
        SetSaleMappingFields()
        SetCampaignMappingFields()
        SetCaseMappingFields()
        Return result

    End Function

    ''' <summary>
    ''' Returns Nothing when the path is empty or missing, and otherwise a list of sheet names that
    ''' is empty or partial if reading failed. FileShare.ReadWrite lets a workbook that another
    ''' program still holds open be read.
    ''' </summary>
    Private Function GetExcelSheets() As List(Of String)

        If String.IsNullOrEmpty(txtExcelFileName.Text) Then
            WellaBexApp.Show("Please select a file", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If
        If Not File.Exists(txtExcelFileName.Text) Then
            WellaBexApp.Show("File does not exist", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End If

        Dim sheets As New List(Of String)
        Try
            Using stream1 = File.Open(txtExcelFileName.Text, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' Both lists are rebuilt on every call, so they always describe the last workbook
                ' loaded, even when the DoWork functions later read a different file path.
                _listSheetUsedRanges = New List(Of SheetUsedRange)
                _listSheetHeader = New List(Of List(Of String))
                For Each sheet As WorksheetInfo In ExcelHelper.GetExcelSheets(stream1)
                    Dim listHeader As New List(Of String)(sheet.ColumnHeaders)
                    ' Sheets without headers are left out of all three lists at once, which keeps
                    ' names, headers and ranges at the same positions.
                    If listHeader.Count > 0 Then
                        ' The empty entry at position 0 shifts each real header so that IndexOf
                        ' returns 1 for the first header. The DoWork formula startColumn + IndexOf
                        ' - 1 then lands on startColumn itself. It also gives the mapping combo a
                        ' blank choice.
                        listHeader.Insert(0, "")
                        _listSheetHeader.Add(listHeader)
                        Dim usedRange As New SheetUsedRange
                        ' Every bound is stored one higher than the value WorksheetInfo reports.
                        ' The DoWork functions add header offsets to startColumn in this shifted
                        ' form.
                        usedRange.startRow = sheet.StartRow + 1
                        usedRange.endRow = sheet.EndRow + 1
                        usedRange.endColumn = sheet.EndColumn + 1
                        usedRange.startColumn = sheet.StartColumn + 1
                        _listSheetUsedRanges.Add(usedRange)
                        sheets.Add(sheet.Name)
                    End If
                Next
            End Using
        Catch ioException As IOException
            ' IOException is caught before the general handler, so file-access errors get ShowEx,
            ' while any other failure is logged and replaced by the legacy-format hint.
            WellaBexApp.ShowEx(ioException)
        Catch exException As Exception
            Log(exException, "")
            WellaBexApp.ShowError("Unable to open workbook. Please try to save it as XLS format (legacy format) if possible and retry.")
        End Try
        Return sheets
    End Function

    ''' <summary>
    ''' Only stores the path; sheets are not reloaded until GetExcelTables runs.
    ''' </summary>
    Private Sub btnBrowseExcel_Click(sender As Object, e As EventArgs) Handles btnBrowseExcel.Click
        If OpenFileDialogExcel.ShowDialog(Me) = DialogResult.OK Then
            txtExcelFileName.Text = OpenFileDialogExcel.FileName
        End If
    End Sub


    ''' <summary>
    ''' idx is a combo index, so 0 means skip and idx-1 selects the sheet's header list. The method
    ''' offers that sheet's headers as choices for the MappingField column and pre-fills each row's
    ''' cell 1 with the header whose text matches cell 0.
    ''' </summary>
    Private Sub SetExcelFields(grid As Janus.Windows.GridEX.GridEX, idx As Integer)
        If grid.CurrentTable Is Nothing Then
            Exit Sub
        End If
        Dim columnCrmField = grid.CurrentTable.Columns("MappingField")
        columnCrmField.EditValueList = Nothing
        columnCrmField.EditType = Janus.Windows.GridEX.EditType.Combo
        ' Case-insensitive keys merge headers that differ only in case. For example, "Email" and
        ' "EMAIL" produce one combo entry, whose value is the later spelling.
        Dim hsFieldKeys As New Dictionary(Of String, String)(StringComparer.CurrentCultureIgnoreCase)
        If idx > 0 Then
            Dim col = New Janus.Windows.GridEX.GridEXValueListItemCollection
            For Each field In _listSheetHeader(idx - 1)
                ' The blank header from GetExcelSheets also lands here, so an empty choice appears
                ' in the list.
                hsFieldKeys(field) = field
            Next
            For Each field In hsFieldKeys.Values
                col.Add(field, field)
            Next
            columnCrmField.EditValueList = col
        End If

        ' Rows that already exist in the grid are edited through GridEX. A grid with no rows is
        ' filled through its bound DataTable instead, which requires DataSource to be a DataTable.
        Dim rows = grid.GetRows
        If rows.Any Then
            For Each row As Janus.Windows.GridEX.GridEXRow In grid.GetRows
                row.BeginEdit()
                Dim crmKey = row.Cells(0).Value.ToString
                Dim crmField = ""
                ' Auto-match example: a row whose cell 0 is "email" against a header "Email" gets
                ' "Email" in cell 1. A name with no matching header gets "", the blank entry.
                If hsFieldKeys.ContainsKey(crmKey) Then
                    crmField = hsFieldKeys(crmKey)
                End If
                row.Cells(1).Value = crmField
                row.EndEdit()
            Next
        Else
            Dim Crm_Table As DataTable = grid.DataSource
            For Each row As DataRow In Crm_Table.Rows
                row.BeginEdit()
                Dim crmKey = row(0).ToString
                Dim crmField = ""
                If hsFieldKeys.ContainsKey(crmKey) Then
                    crmField = hsFieldKeys(crmKey)
                End If
                row(1) = crmField
                row.EndEdit()
            Next
        End If

    End Sub

    ''' <summary>
    ''' These readers return the header chosen in cell 1 of a mapping grid row. They touch UI
    ''' controls, so the workers call them through Invoke with GetRowCell1Delegate.
    ''' </summary>
    Private Function GetContactsCell1Value(rowIndex As Integer) As String
        Return gridContactMapping.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    Private Function GetAccountsCell1Value(rowIndex As Integer) As String
        Return gridAccountMapping.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    Private Function GetActivityCell1Value(rowIndex As Integer) As String
        Return gridActivityMapping.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    Private Function GetOpportunitiesCell1Value(rowIndex As Integer) As String
        Return gridOpportunityMapping.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    Private Function GetQuotationsCell1Value(rowIndex As Integer) As String
        Return gridQuotationMapping.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    Private Function GetSalesCell1Value(rowIndex As Integer) As String
        Return gridSaleMapping.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    ''' <summary>
    ''' Takes the grid as an argument so that ExcelDoWork can serve any grid carried by a
    ''' ProgressHelper.
    ''' </summary>
    Private Shared Function GetCell1Value(grid As Janus.Windows.GridEX.GridEX, rowIndex As Integer) As String
        Return grid.GetRows(rowIndex).Cells(1).Value.ToString
    End Function

    ''' <summary>
    ''' Activities_DoWork
    ''' </summary>
    ''' <param name="table">[IN/OUT] table where we will drop activities</param>
    ''' <returns>false on success or true when skipped or on any error. In case of error this function display a userfriendly error message</returns>
    Private Function ExcelActivitiesDoWork(table As DataTable) As Boolean
        ' Here and in the readers below, control values are read through Invoke because these run
        ' on the worker thread.
        Dim fileName = CStr(Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
        ' Selection and file name are captured once at the start, so later UI changes do not
        ' affect this run.
        Dim sheetIndex = CInt(Invoke(New Func(Of Integer)(Function() cmbActivityMappingTable.SelectedIndex)))
        Dim sheetName = CStr(Invoke(New Func(Of String)(Function() cmbActivityMappingTable.Text)))
        ' Exists is File.Exists, reachable unqualified through the System.IO.File import. This
        ' return sits outside the Try, so the table is left untouched and the final progress
        ' report is not sent.
        If Not Exists(fileName) Then
            Return True
        End If

        bgActivitiesWorker.ReportProgress(50000)
        ' Cancellation and a "(skip)" selection both empty the table and report the entity as
        ' skipped by returning True.
        If bgActivitiesWorker.CancellationPending OrElse sheetIndex <= 0 Then
            table.Clear()
            Return True
        End If
        ' Undoes the "(skip)" offset from GetExcelTables.
        Dim idx = sheetIndex - 1
        Dim usedRange = _listSheetUsedRanges(idx)
        Dim listHeader As List(Of String) = _listSheetHeader(idx)

        Try
            bgActivitiesWorker.ReportProgress(100000)
            Dim hsMappedColumns = New Dictionary(Of Int32, Int32)
            For i = 0 To table.Columns.Count - 1
                ' Table column i takes its header from row i of the mapping grid, so grid row
                ' order must match table column order. Example: startColumn 3 and a header at list
                ' position 2 give column 3+2-1 = 4. The blank header gives startColumn-1, and a
                ' header not found gives startColumn-2.
                Dim cellIndex = usedRange.startColumn + listHeader.IndexOf(Invoke(New GetRowCell1Delegate(AddressOf GetActivityCell1Value), i).ToString) - 1
                ' Add throws on a duplicate key, but keys are the loop index i and so are unique.
                hsMappedColumns.Add(i, cellIndex)
            Next

            Using stream = File.Open(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                Dim tableData As New TableData
                tableData.DataTable = table
                tableData.Name = sheetName
                tableData.MappedColumns = hsMappedColumns

                ' The sheet is identified to the reader by the combo text rather than by position,
                ' and the rows go into the caller's table.
                ExcelHelper.ReadDataTables(stream, New TableData() {tableData})
            End Using
        Catch exception As Exception
            WellaBexApp.ShowEx(exception)
            table.Clear()
            Return True
        Finally
            ' Runs on success, on error and on the skip return inside the Try, so every path past
            ' the file check reaches the last progress value.
            bgActivitiesWorker.ReportProgress(1000000)
        End Try

        ' False means rows were read; callers must use this inverted convention.
        Return False
    End Function

    ''' <summary>
    ''' Mapped table DoWork
    ''' </summary>
    ''' <param name="table">[IN/OUT] table where we will drop the mapped rows</param>
    ''' <returns>false on success or true when skipped or on any error. In case of error this function display a userfriendly error message</returns>
    Private Function ExcelDoWork(table As DataTable, pHandler As ProgressHelper) As Boolean
        ' Generic form of the per-entity readers. The ProgressHelper supplies the combo, the
        ' mapping grid and the worker, so one body serves any entity.
        Dim fileName = CStr(Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
        Dim sheetIndex = CInt(Invoke(New Func(Of Integer)(Function() pHandler.cmbTable.SelectedIndex)))
        Dim sheetName = CStr(Invoke(New Func(Of String)(Function() pHandler.cmbTable.Text)))
        If Not Exists(fileName) Then
            Return True
        End If

        Dim worker = pHandler.bgWorker
        worker.ReportProgress(50000)
        ' Cancellation and skip clear the table and return True, the same as in the
        ' entity-specific readers.
        If worker.CancellationPending OrElse sheetIndex <= 0 Then
            table.Clear()
            Return True
        End If
        Dim idx = sheetIndex - 1
        Dim usedRange = _listSheetUsedRanges(idx)
        Dim listHeader As List(Of String) = _listSheetHeader(idx)

        Try
            worker.ReportProgress(100000)
            Dim hsMappedColumns = New Dictionary(Of Int32, Int32)
            For i = 0 To table.Columns.Count - 1
                ' Invoke passes the grid and row index as delegate arguments to the shared
                ' GetCell1Value on the UI thread. The result then goes through the same column
                ' formula as in the activities reader.
                Dim cellIndex = usedRange.startColumn + listHeader.IndexOf(Invoke(New GetRowCellDelegate(AddressOf GetCell1Value), pHandler.gridMapping, i).ToString) - 1
                hsMappedColumns.Add(i, cellIndex)
            Next

            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim tableData As New TableData
                tableData.DataTable = table
                tableData.Name = sheetName
                tableData.MappedColumns = hsMappedColumns

                ExcelHelper.ReadDataTables(stream, New TableData() {tableData})
            End Using
        Catch exception As Exception
            WellaBexApp.ShowEx(exception)
            table.Clear()
            Return True
        Finally
            worker.ReportProgress(1000000)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Quotations reader with the same flow and return convention as the activities reader; it
    ''' differs only in its combo, grid reader and worker.
    ''' </summary>
    Private Function ExcelQuotationsDoWork(table As DataTable) As Boolean
        Dim fileName = CStr(Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
        Dim sheetIndex = CInt(Invoke(New Func(Of Integer)(Function() cmbQuotationMappingTable.SelectedIndex)))
        Dim sheetName = CStr(Invoke(New Func(Of String)(Function() cmbQuotationMappingTable.Text)))
        If Not File.Exists(fileName) Then
            Return True
        End If

        bgQuotationsWorker.ReportProgress(50000)
        If bgQuotationsWorker.CancellationPending OrElse sheetIndex <= 0 Then
            table.Clear()
            Return True
        End If

        Dim idx = sheetIndex - 1
        Dim usedRange = _listSheetUsedRanges(idx)
        Dim listHeader As List(Of String) = _listSheetHeader(idx)

        Try
            bgQuotationsWorker.ReportProgress(100000)
            Dim hsMappedColumns = New Dictionary(Of Int32, Int32)
            For i = 0 To table.Columns.Count - 1
                ' The mapped header is read into a local before the offset is applied; the result
                ' equals the one-line form used elsewhere.
                Dim cell1Value = Invoke(New GetRowCell1Delegate(AddressOf GetQuotationsCell1Value), i).ToString
                Dim cellIndex = usedRange.startColumn + listHeader.IndexOf(cell1Value) - 1
                hsMappedColumns.Add(i, cellIndex)
            Next

            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim tableData As New TableData
                tableData.DataTable = table
                tableData.Name = sheetName
                tableData.MappedColumns = hsMappedColumns

                ExcelHelper.ReadDataTables(stream, New TableData() {tableData})
            End Using
        Catch exception As Exception
            WellaBexApp.ShowEx(exception)
            table.Clear()
            Return True
        Finally
            bgQuotationsWorker.ReportProgress(1000000)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Opportunities reader with the same steps and True-on-skip/error convention as the activities
    ''' reader.
    ''' </summary>
    Private Function ExcelOpportunitiesDoWork(table As DataTable) As Boolean
        Dim fileName = CStr(Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
        Dim sheetIndex = CInt(Invoke(New Func(Of Integer)(Function() cmbOpportunityMappingTable.SelectedIndex)))
        Dim sheetName = CStr(Invoke(New Func(Of String)(Function() cmbOpportunityMappingTable.Text)))
        If Not File.Exists(fileName) Then
            Return True
        End If
        bgOpportunitiesWorker.ReportProgress(50000)
        If bgOpportunitiesWorker.CancellationPending OrElse sheetIndex <= 0 Then
            table.Clear()
            Return True
        End If
        Dim idx = sheetIndex - 1
        Dim usedRange = _listSheetUsedRanges(idx)
        Dim listHeader As List(Of String) = _listSheetHeader(idx)

        Try
            bgOpportunitiesWorker.ReportProgress(100000)
            Dim hsMappedColumns = New Dictionary(Of Int32, Int32)
            For i = 0 To table.Columns.Count - 1
                Dim cellIndex = usedRange.startColumn + listHeader.IndexOf(Invoke(New GetRowCell1Delegate(AddressOf GetOpportunitiesCell1Value), i).ToString) - 1
                hsMappedColumns.Add(i, cellIndex)
            Next

            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim tableData As New TableData
                tableData.DataTable = table
                tableData.Name = sheetName
                tableData.MappedColumns = hsMappedColumns

                ExcelHelper.ReadDataTables(stream, New TableData() {tableData})
            End Using
        Catch exception As Exception
            WellaBexApp.ShowEx(exception)
            table.Clear()
            Return True
        Finally
            bgOpportunitiesWorker.ReportProgress(1000000)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Accounts_DoWork
    ''' </summary>
    ''' <param name="table">[IN/OUT] table where we will drop accouints</param>
    ''' <returns>false on success or true when skipped or on any error. In case of error this function display a userfriendly error message</returns>
    Private Function ExcelAccountsDoWork(table As DataTable) As Boolean
        Dim fileName = CStr(Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
        Dim sheetIndex = CInt(Invoke(New Func(Of Integer)(Function() cmbAccountMappingTable.SelectedIndex)))
        Dim sheetName = CStr(Invoke(New Func(Of String)(Function() cmbAccountMappingTable.Text)))
        ' Here the file check sits inside the Try. A missing file therefore still reaches the
        ' Finally and sends the final progress report, unlike in the activities, quotations and
        ' opportunities readers.
        Try
            If Not File.Exists(fileName) Then
                Return True
            End If
            bgAccountsWorker.ReportProgress(50000)
            If bgAccountsWorker.CancellationPending OrElse sheetIndex <= 0 Then
                table.Clear()
                Return True
            End If

            ' sheetIndex-1 is used directly, and is valid only while the lists still match the
            ' combo items from GetExcelTables.
            Dim usedRange = _listSheetUsedRanges(sheetIndex - 1)
            Dim listHeader As List(Of String) = _listSheetHeader(sheetIndex - 1)

            bgAccountsWorker.ReportProgress(100000)
            Dim hsMappedColumns = New Dictionary(Of Int32, Int32)
            For i = 0 To table.Columns.Count - 1
                ' Same column formula as the other readers, reading the header from row i of the
                ' accounts mapping grid.
                Dim cellIndex = usedRange.startColumn + listHeader.IndexOf(Invoke(New GetRowCell1Delegate(AddressOf GetAccountsCell1Value), i).ToString) - 1
                hsMappedColumns.Add(i, cellIndex)
            Next

            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim tableData As New TableData
                tableData.DataTable = table
                tableData.Name = sheetName
                tableData.MappedColumns = hsMappedColumns

                ExcelHelper.ReadDataTables(stream, New TableData() {tableData})
            End Using
        Catch exception As Exception
            WellaBexApp.ShowEx(exception)
            table.Clear()
            Return True
        Finally
            bgAccountsWorker.ReportProgress(1000000)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Turns both Nothing and DBNull into Nothing and returns any other value unchanged, so callers
    ''' can test one null form for an empty cell.
    ''' </summary>
    Public Shared Function FromCell(v As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then
            Return Nothing
        End If
        Return v
    End Function


    ''' <summary>
    ''' Contacts_DoWork
    ''' </summary>
    ''' <param name="table">[IN/OUT] table where we will drop contacts</param>
    ''' <returns>false on success or true when skipped or on any error. In case of error this function display a userfriendly error message</returns>
    Private Function ExcelContactsDoWork(table As DataTable) As Boolean
        Dim fileName = CStr(Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
        Dim sheetIndex = CInt(Invoke(New Func(Of Integer)(Function() cmbContactMappingTable.SelectedIndex)))
        Dim sheetName = CStr(Invoke(New Func(Of String)(Function() cmbContactMappingTable.Text)))
        ' As in the accounts reader, the file check is inside the Try, so every return reaches the
        ' Finally progress report.
        Try
            If Not File.Exists(fileName) Then
                Return True
            End If
            bgContactsWorker.ReportProgress(50000)
            If bgContactsWorker.CancellationPending OrElse sheetIndex <= 0 Then
                table.Clear()
                Return True
            End If

            Dim usedRange = _listSheetUsedRanges(sheetIndex - 1)
            Dim listHeader As List(Of String) = _listSheetHeader(sheetIndex - 1)

            bgContactsWorker.ReportProgress(100000)
            Dim hsMappedColumns = New Dictionary(Of Int32, Int32)
            For i = 0 To table.Columns.Count - 1
                Dim cellIndex = usedRange.startColumn + listHeader.IndexOf(Invoke(New GetRowCell1Delegate(AddressOf GetContactsCell1Value), i).ToString) - 1
                hsMappedColumns.Add(i, cellIndex)
            Next

            Using stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim tableData As New TableData
                tableData.DataTable = table
                tableData.Name = sheetName
                tableData.MappedColumns = hsMappedColumns

                ExcelHelper.ReadDataTables(stream, New TableData() {tableData})
            End Using
        Catch exception As Exception
            ' Only the exception message is shown here, in a plain error box, rather than through
            ' ShowEx as in the other readers.
            WellaBexApp.Show(exception.Message, WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            table.Clear()
            Return True
        Finally
            bgContactsWorker.ReportProgress(1000000)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Returns True only when the text box holds the path of an existing file; a directory path
    ''' fails File.Exists. Each failure shows a warning before returning False.
    ''' </summary>
    Private Function CheckActDb() As Boolean
        Dim ret = False
        If (String.IsNullOrEmpty(txtActDbFolderName.Text)) Then
            WellaBexApp.Show("Database name cannot be empty.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return ret
        End If

        If Not File.Exists(txtActDbFolderName.Text) Then
            WellaBexApp.Show("Selected file not exist.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return ret
        End If

        ret = True
        Return ret
    End Function

    ''' <summary>
    ''' Offers only .dbf files and copies the chosen path into the box that CheckActDb validates.
    ''' </summary>
    Private Sub btnActDbFolder_Click(sender As Object, e As EventArgs) Handles btnActDbFolder.Click
        Dim dialog As New OpenFileDialog
        dialog.Filter = "ACT! Database (*.dbf)|*.dbf"
        If (dialog.ShowDialog(Me.FindForm()) = System.Windows.Forms.DialogResult.OK) Then
            txtActDbFolderName.Text = dialog.FileName
        End If
    End Sub

End Class
