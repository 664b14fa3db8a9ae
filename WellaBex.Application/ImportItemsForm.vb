' A wizard form that lets the user pick an import source, map item fields to that source's
' columns, and preview the matching items read on a background worker. Leaving the start page
' stores the selected list item's tag in _importType, and BeforeSwitchPages routes Next and Back
' between the source pages and the mapping page. Leaving the Excel page builds the mapping table,
' loads sheet names into the sheet combo, and fills two parallel per-sheet lists with headers and
' used ranges. Leaving the mapping page checks the first two mappings and starts bgItemsWorker,
' which builds a DataTable with one column per mapping row. Only the "excel" branch fills that
' table with rows; RunWorkerCompleted then shows it.
Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.Excel
Imports Janus.Windows.GridEX


Public Class ImportItemsForm
    Private _importType As String
    ''' <summary>
    ''' Keys are rows of the current mapping DataTable whose result column name differs from the
    ''' label shown in the grid (unit quantity and price-level rows); TableMapping clears it, so it
    ''' only refers to rows of the table now bound.
    ''' </summary>
    Private dictRowMapping As New Dictionary(Of DataRow, String)
    ''' <summary>
    ''' One entry per sheet, in the order GetExcelSheets read them, so
    ''' cmbItemMappingTable.SelectedIndex indexes this list and _listSheetHeader alike.
    ''' </summary>
    Private _listSheetUsedRanges As List(Of SheetUsedRange)
    ''' <summary>
    ''' Header names per sheet; a non-empty list gets a blank first entry, which becomes the "no
    ''' mapping" choice in the dropdown and shifts every real header up by one position.
    ''' </summary>
    Private _listSheetHeader As List(Of List(Of String))

    ''' <summary>
    ''' With a single import type there is nothing to choose, so it is preselected;
    ''' BeforeSwitchPages cancels any page switch while nothing is selected.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        If lvImportType.Items.Count = 1 Then
            lvImportType.Items(0).Selected = True
        End If
    End Sub
#Region " Select Export Type "

    Private Sub lvExportType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvImportType.SelectedIndexChanged
        If lvImportType.SelectedItems.Count > 0 Then
            lblDescription.Text = lvImportType.SelectedItems.Item(0).ToolTipText
        End If
    End Sub

    ''' <summary>
    ''' Registers the form with the main form's visual style manager once the base load has run.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub

#End Region

    ''' <summary>
    ''' Holds the tag captured when leaving the start page; it is Nothing until the user first moves
    ''' past that page.
    ''' </summary>
    Public ReadOnly Property ImportType() As String
        Get
            Return _importType
        End Get
    End Property

#Region " Wizard Navigation "

    ''' <summary>
    ''' Overrides the wizard's default page order in both directions by setting e.NewIndex, and
    ''' keeps the user on the current page by setting e.Cancel.
    ''' </summary>
    Private Sub wizard1_BeforeSwitchPages(ByVal sender As Object, ByVal e As Wizard.BeforeSwitchPagesEventArgs) Handles wizard1.BeforeSwitchPages
        If lvImportType.SelectedItems.Count = 0 Then
            e.Cancel = True
            Return
        End If

        ' A move from page 3 to page 2 gives 3 - 2 = 1 > 0, so it counts as going back.
        Dim goingBack As Boolean = (e.OldIndex - e.NewIndex > 0)

        Dim oldPage As WizardPage = wizard1.Pages(e.OldIndex)
        If goingBack Then
            Select Case oldPage.Name
                Case itemMappingPage.Name
                    Select Case CType(lvImportType.SelectedItems(0).Tag, String)
                        ' For "outlook" there is no source page to return to, so Back goes
                        ' straight to the start page.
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
        Else
            Select Case oldPage.Name
                Case startPage.Name
                    ' The worker later reads this field instead of the list view, so the choice
                    ' made here drives the import.
                    _importType = CType(lvImportType.SelectedItems(0).Tag, String)
                    Select Case _importType
                        Case "excel"
                            e.NewIndex = wizard1.Pages.IndexOf(excelPage)
                        Case "access"
                            e.NewIndex = wizard1.Pages.IndexOf(accessPage)
                        Case "dbf"
                            e.NewIndex = wizard1.Pages.IndexOf(dbfPage)
                        Case "sql"
                            e.NewIndex = wizard1.Pages.IndexOf(sqlSelectPage)
                        ' Any tag without a source page here, "outlook" included, cannot move
                        ' forward.
                        Case Else
                            e.Cancel = True
                    End Select
                Case sqlSelectPage.Name
                    If rdbSqlFile.Checked Then
                        e.NewIndex = wizard1.Pages.IndexOf(sqlFilePage)
                    Else
                        e.NewIndex = wizard1.Pages.IndexOf(sqlServerPage)
                    End If
                Case excelPage.Name
                    ' The mapping table must be rebuilt before the sheets load, because loading a
                    ' sheet auto-fills the grid rows that TableMapping creates.
                    ExcelMapping()

                    ' When no sheet could be read the switch is cancelled, so the NewIndex set
                    ' below takes effect only on success.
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
                    ' On a failed check the user stays on the mapping page; on success the worker
                    ' starts and the wizard moves on.
                    If Not StartItemImport() Then
                        e.Cancel = True
                    End If
            End Select
        End If
    End Sub

#End Region

#Region " Excel Item Fields "

#Region " Initialize Field Mapping "

    ''' <summary>
    ''' Tracks whether the sheet selector is shown and the grid is shifted down; it starts True, so
    ''' the first EnableMappingTableSelect call leaves the layout as it is.
    ''' </summary>
    Private _tableSelectEnabled As Boolean = True
    ''' <summary>
    ''' Prepares the mapping page for Excel by showing the sheet selector, rebuilding the mapping
    ''' rows and dropping any value list left from an earlier sheet.
    ''' </summary>
    Private Sub ExcelMapping()
        Dim enableSelect As Boolean = True
        EnableMappingTableSelect()

        Label5.Text = "Select Sheet:"

        TableMapping()

        Dim firstDataCol As Janus.Windows.GridEX.GridEXColumn = gridItemMapping.CurrentTable.Columns("MappingField")
        firstDataCol.Caption = "Excel Field"
        firstDataCol.EditValueList = Nothing

        ' Clearing the binding lets GetExcelTables rebind the combo to the sheet list of the file
        ' chosen now.
        cmbItemMappingTable.DataSource = Nothing
    End Sub
    ''' <summary>
    ''' Row order matters: IsFieldOk checks rows 0 and 1 (Group and Item #), and the worker creates
    ''' result columns in this same order, so a row's index is also its column index in
    ''' ExcelItemsDoWork.
    ''' </summary>
    Private Sub TableMapping()
        ' Initialize data for mapping table
        Dim tbl As New DataTable("ItemMapping")
        tbl.Columns.Add("ItemField")
        tbl.Columns.Add("MappingField")

        tbl.Rows.Add(New Object() {"Group", ""})
        tbl.Rows.Add(New Object() {"Item #", ""})
        tbl.Rows.Add(New Object() {"Name", ""})
        tbl.Rows.Add(New Object() {"Description", ""})
        tbl.Rows.Add(New Object() {"Cost", ""})
        tbl.Rows.Add(New Object() {"Price", ""})
        tbl.Rows.Add(New Object() {"Weight", ""})
        tbl.Rows.Add(New Object() {"Commission Rate", ""})
        tbl.Rows.Add(New Object() {"Unit Of Measure", ""})
        tbl.Rows.Add(New Object() {"NonTaxable", ""})

        dictRowMapping.Clear()
        Dim uqParams As UnitQtyParameters = Item.UnitQtyParameters
        ' DataRowCollection.Add returns the new DataRow, which becomes the key that links the row
        ' to its result column name.
        dictRowMapping(tbl.Rows.Add(New Object() {uqParams.ComboLabel, ""})) = "Unit Qty Mode"
        dictRowMapping(tbl.Rows.Add(New Object() {uqParams.Label, ""})) = "Unit Qty"

        If Item.SupportsPriceLevels Then
            For Each priceLvl As NamedObject In GlobalCache.Instance.GetNamedObjects(WellaBex.CommonData.ObjectTypeID.PriceLevelId)
                ' A price level named "Retail" gives a result column "Price_Retail", while the
                ' grid shows just "Retail".
                dictRowMapping(tbl.Rows.Add(New Object() {priceLvl.Name, ""})) = "Price_" & priceLvl.Name
            Next
        End If

        gridItemMapping.DataSource = tbl
    End Sub

#End Region
    ''' <summary>
    ''' Returns False when no sheet names came back, which happens for a missing file or when
    ''' reading fails before the first sheet; otherwise it selects the first sheet and auto-maps it.
    ''' </summary>
    Private Function GetExcelTables() As Boolean
        Dim result As Boolean = True
        Dim sheets As List(Of String) = GetExcelSheets()
        Dim listSheets As New List(Of String)(sheets)


        If sheets.Count = 0 Then
            Return False
        End If
        cmbItemMappingTable.DataSource = sheets
        cmbItemMappingTable.SelectedValue = sheets(0)

        SetItemMappingFields()
        Return result
    End Function
    ''' <summary>
    ''' Rebuilds the per-sheet header and range lists in step with the returned names; if an
    ''' exception stops the loop, all three hold the sheets read so far.
    ''' </summary>
    Private Function GetExcelSheets() As List(Of String)
        Dim sheets As New List(Of String)()
        If Not IO.File.Exists(txtExcelFileName.Text) Then
            WellaBexApp.Show("File not exist.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return sheets
        End If

        Try

            ' FileShare.ReadWrite lets the file be opened even while another process has it open
            ' for writing.
            Using stream As IO.Stream = IO.File.Open(txtExcelFileName.Text, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                _listSheetUsedRanges = New List(Of SheetUsedRange)()
                _listSheetHeader = New List(Of List(Of String))()
                For Each sheet As WorksheetInfo In Excel.ExcelHelper.GetExcelSheets(stream)
                    Dim tableHeader As List(Of String) = New List(Of String)(sheet.ColumnHeaders)
                    If tableHeader.Count > 0 Then
                        ' The blank entry is the choice for an unmapped field; see the column
                        ' arithmetic in ExcelItemsDoWork.
                        tableHeader.Insert(0, "")
                    End If
                    _listSheetHeader.Add(tableHeader)
                    Dim usedRange As New SheetUsedRange
                    ' Each bound is stored one higher than the helper reports, so a sheet whose
                    ' StartColumn is 0 is stored with startColumn 1.
                    usedRange.startRow = sheet.StartRow + 1
                    usedRange.endRow = sheet.EndRow + 1
                    usedRange.endColumn = sheet.EndColumn + 1
                    usedRange.startColumn = sheet.StartColumn + 1
                    _listSheetUsedRanges.Add(usedRange)  '' calculate used range
                    sheets.Add(sheet.Name)
                Next
            End Using
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try

        Return sheets
    End Function

#End Region

    Private Sub btnBrowseExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseExcel.Click
        Using dlg As New OpenFileDialog()
            ' The *.xls* pattern matches .xls, .xlsx and .xlsm files alike.
            dlg.Filter = "Excel file (*.xls*)|*.xls*"
            If dlg.ShowDialog(Me.FindForm) = System.Windows.Forms.DialogResult.OK Then
                txtExcelFileName.Text = dlg.FileName
            End If
        End Using
    End Sub


    ''' <summary>
    ''' Clears every mapping, offers the selected sheet's headers as the dropdown for the mapping
    ''' column, then pre-fills each row whose label matches a header exactly or by its first word.
    ''' </summary>
    Private Sub SetExcelItemFields()
        ClearItemMapping()

        Dim gridCurrentTable As Janus.Windows.GridEX.GridEXTable = gridItemMapping.CurrentTable
        Dim firstDataCol As Janus.Windows.GridEX.GridEXColumn = gridCurrentTable.Columns("MappingField")

        firstDataCol.EditValueList = Nothing
        ' With no sheet selected the mapping column is left without a value list.
        If cmbItemMappingTable.SelectedIndex >= 0 Then
            Dim valueList As New Janus.Windows.GridEX.GridEXValueListItemCollection
            Dim tableHeader As List(Of String)
            tableHeader = _listSheetHeader(cmbItemMappingTable.SelectedIndex)
            For Each col As String In tableHeader

                valueList.Add(col, col)

            Next
            valueList.Sort()
            firstDataCol.EditValueList = valueList

            For indexCol As Integer = 0 To gridItemMapping.RecordCount - 1
                Dim row As GridEXRow = gridItemMapping.GetRow(indexCol)
                Dim itemFieldName As String = CStr(row.Cells(0).Value)
                If Not String.IsNullOrEmpty(itemFieldName) Then
                    Dim item As Janus.Windows.GridEX.GridEXValueListItem = valueList(itemFieldName)
                    If item Is Nothing Then
                        ' Fallback on the first word: "Unit Of Measure" tries "Unit" and
                        ' "Commission Rate" tries "Commission"; place > 0 skips one-word labels.
                        Dim place As Integer = itemFieldName.IndexOf(" "c)
                        If place > 0 Then
                            itemFieldName = itemFieldName.Substring(0, place)
                            item = valueList(itemFieldName)
                        End If
                    End If

                    If item IsNot Nothing Then
                        ' Editing through BeginEdit/EndEdit commits the value to the bound DataRow
                        ' that IsFieldOk and the worker read.
                        row.BeginEdit()
                        row.Cells(1).Value = item.Value
                        row.EndEdit()
                    End If
                End If
            Next
            
        End If
    End Sub

    ''' <summary>
    ''' Returns the mapped header text of a grid row; the worker calls it through Invoke because
    ''' grid rows are read on the UI thread.
    ''' </summary>
    Private Function GetItemsCell1Value(ByVal rowIndex As Integer) As String
        Return gridItemMapping.GetRows()(rowIndex).Cells(1).Value.ToString()
    End Function

    ''' <summary>
    ''' Reads one cell through late binding with 1-based coordinates; zero or negative coordinates
    ''' and empty cells give "", and the cell object is released right after its value is read.
    ''' </summary>
    Private Function GetValue(ByVal columnIndex As Long, ByVal rowIndex As Long, ByVal sheet As Object) As String
        If rowIndex <= 0 Or columnIndex <= 0 Then
            Return ""
        End If
        Dim cell As Object = sheet.Cells(rowIndex, columnIndex)
        Dim value As Object = cell.Value
        NAR(cell)
        If value Is Nothing Then
            Return ""
        End If
        Return value.ToString()
    End Function
    ''' <summary>
    ''' The return value becomes e.Cancel: True means no usable result (missing file, cancellation
    ''' or error), and False means the table was filled.
    ''' </summary>
    Private Function ExcelItemsDoWork(ByVal table As DataTable) As Boolean
        Try
            ' Control values are read through Invoke because this runs on the worker thread.
            Dim fileName As String = CStr(Me.Invoke(New Func(Of String)(Function() txtExcelFileName.Text)))
            Dim sheetIndex As Integer = CInt(Me.Invoke(New Func(Of Integer)(Function() cmbItemMappingTable.SelectedIndex)))
            Dim sheetName As String = CStr(Me.Invoke(New Func(Of String)(Function() cmbItemMappingTable.Text)))

            If Not IO.File.Exists(fileName) Then
                Return True
            End If

            ' The progress bar gets this value directly; the Finally block reports 1000000 on
            ' every exit path, early returns included.
            bgItemsWorker.ReportProgress(50000)

            If bgItemsWorker.CancellationPending Then
                ' A cancelled run leaves the columns in place but drops every row.
                table.Clear()
                Return True
            End If
            Dim usedRange As SheetUsedRange = _listSheetUsedRanges(sheetIndex)
            Dim sheetHeader As List(Of String) = _listSheetHeader(sheetIndex)

            Dim MappedColumns As New Dictionary(Of Integer, Integer)
            For i As Integer = 0 To table.Columns.Count - 1
                ' With StartColumn 0 (stored as 1) and headers {"", "Code", "Name"}, a row mapped
                ' to "Name" gives 1 + 2 - 1 = 2, and an unmapped row (blank entry, index 0) gives
                ' 0.
                MappedColumns.Add(i, usedRange.startColumn + sheetHeader.IndexOf(Me.Invoke(New GetRowCell1Delegate(AddressOf GetItemsCell1Value), i).ToString()) - 1)
            Next


            Using stream As IO.FileStream = IO.File.Open(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                Dim td As New Excel.TableData
                td.DataTable = table
                td.Name = sheetName
                td.MappedColumns = MappedColumns
                ' The helper fills the same table object the caller created, so the rows reach
                ' e.Result in bgItemsWorker_DoWork.
                Excel.ExcelHelper.ReadDataTables(stream, New Excel.TableData() {td})
            End Using


        Catch ex As Exception
            ' After showing the error the table is emptied and True is returned, so
            ' RunWorkerCompleted sees a cancelled run and shows no result.
            WellaBexApp.ShowEx(ex)
            table.Clear()
            Return True
        Finally
            bgItemsWorker.ReportProgress(1000000)
        End Try
        Return False
    End Function

    Private Sub cmbItemMappingTable_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbItemMappingTable.SelectedValueChanged
        ' Choosing another sheet reruns the auto-mapping, which first clears every mapping the
        ' user made by hand.
        SetItemMappingFields()
    End Sub

    Private Sub SetItemMappingFields()
        ' Only the Excel source gets its dropdown and auto-mapping here; the other tags leave the
        ' grid unchanged.
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                SetExcelItemFields()
            Case "access"
            Case "dbf"
            Case "sql"
        End Select
    End Sub

#Region " Disabled sheet list "

    ''' <summary>
    ''' The early return keeps the 27-pixel shift from being applied twice;
    ''' DisableMappingTableSelect applies the reverse shift under the same guard.
    ''' </summary>
    Private Sub EnableMappingTableSelect()
        If _tableSelectEnabled Then
            Return
        End If

        _tableSelectEnabled = True

        Label5.Visible = True
        cmbItemMappingTable.Visible = True

        Label4.Location = New Point(Label4.Left, Label4.Top + 27)
        gridItemMapping.Location = New Point(gridItemMapping.Left, gridItemMapping.Top + 27)
        gridItemMapping.Size = New Size(gridItemMapping.Size.Width, gridItemMapping.Size.Height - 27)
    End Sub
    Private Sub DisableMappingTableSelect()
        If Not _tableSelectEnabled Then
            Return
        End If

        _tableSelectEnabled = False

        Label5.Visible = False
        cmbItemMappingTable.Visible = False

        Label4.Location = New Point(Label4.Left, Label4.Top - 27)
        gridItemMapping.Location = New Point(gridItemMapping.Left, gridItemMapping.Top - 27)
        gridItemMapping.Size = New Size(gridItemMapping.Size.Width, gridItemMapping.Size.Height + 27)
    End Sub

#End Region

#Region " Common Mapping Routine "

    Private Sub ClearItemMapping()
        For Each row As GridEXRow In gridItemMapping.GetRows()
            row.BeginEdit()
            row.Cells(1).Value = ""
            row.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Releases a COM wrapper and swallows any exception, for example when the object is not a COM
    ''' object.
    ''' </summary>
    Protected Shared Sub NAR(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

#End Region

#Region " Do Import Actions "
    ''' <summary>
    ''' Reads the bound DataTable row by index; a DBNull or non-string mapping turns into Nothing
    ''' through TryCast and counts as missing.
    ''' </summary>
    Private Function IsFieldOk(ByVal fieldIndex As Integer) As Boolean
        Dim objects As Object = gridItemMapping.DataSource.Rows(fieldIndex)

        Dim objMappingField As String = TryCast(objects(1), String)
        If String.IsNullOrWhiteSpace(objMappingField) Then
            WellaBexApp.ShowError(String.Format("Mapping for field '{0}' is required.", objects(0)))
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Group and Item # must both be mapped before any reading starts.
    ''' </summary>
    Private Function StartItemImport() As Boolean
        If Not IsFieldOk(0) OrElse _
            Not IsFieldOk(1) Then
            Return False
        End If

        pbItemsProgress.Value = 0
        lblItemsResult.Text = ""
        gridItemsResult.Visible = False
        gridItemsResult.DataSource = Nothing
        ' Navigation stays off until RunWorkerCompleted turns it back on, so Next cannot start a
        ' second run while the worker is still busy.
        wizard1.NextEnabled = False
        wizard1.BackEnabled = False

        Dim strName As String = ""
        If gridItemMapping.DataSource.Rows(0)(1) IsNot DBNull.Value Then
            strName = strName & gridItemMapping.DataSource.Rows(0)(1).ToString()
        End If


        If String.IsNullOrEmpty(strName) Then
            pbItemsProgress.Value = 1000000
            lblItemsResult.Text = "Fill in value " & gridItemMapping.DataSource.Rows(0)(1).ToString()
            wizard1.NextEnabled = True
            wizard1.BackEnabled = True
            Return False
        End If

        bgItemsWorker.RunWorkerAsync()
        Return True
    End Function
    ''' <summary>
    ''' Builds one result column per mapping row, named from dictRowMapping or from the label, with
    ''' the label as caption, then lets the selected source fill it.
    ''' </summary>
    Private Sub bgItemsWorker_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgItemsWorker.DoWork
        Dim table As New DataTable("Items")
        For Each row As DataRow In CType(gridItemMapping.DataSource, System.Data.DataTable).Rows
            Dim itemFieldName As String = row(0).ToString()
            Dim colName As String
            If dictRowMapping.ContainsKey(row) Then
                colName = dictRowMapping(row)
            Else
                colName = itemFieldName
            End If

            Dim col As DataColumn = Nothing
            ' Clashing names get the first free numeric suffix: two price levels both named
            ' "Retail" give "Price_Retail" and then "Price_Retail_1".
            If table.Columns.Contains(colName) Then
                Dim index As Integer = 1
                While col Is Nothing
                    Dim newName As String = String.Format("{0}_{1}", colName, index)
                    If table.Columns.Contains(newName) Then
                        index += 1
                    Else
                        col = table.Columns.Add(newName)
                    End If
                End While
            Else
                col = table.Columns.Add(colName)
            End If
            col.Caption = itemFieldName
        Next

        ' For any other import type the table keeps its columns but gets no rows, and the run is
        ' not marked cancelled.
        Select Case _importType
            Case "excel"
                e.Cancel = ExcelItemsDoWork(table)
        End Select
        

        e.Result = table
    End Sub

    Private Sub bgItemsWorker_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgItemsWorker.ProgressChanged
        pbItemsProgress.Value = e.ProgressPercentage
    End Sub

    Private Sub bgItemsWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgItemsWorker.RunWorkerCompleted
        ' Reading e.Result of a cancelled run raises an exception, so a cancelled run shows
        ' nothing and only re-enables navigation.
        If Not e.Cancelled Then
            Dim table As DataTable = CType(e.Result, DataTable)

            lblItemsResult.Text = "Found " & table.Rows.Count.ToString() & " items."
            ' An empty result only updates the count text; the result grid stays hidden.
            If table.Rows.Count > 0 Then
                gridItemsResult.DataSource = table
                gridItemsResult.RetrieveStructure()
                gridItemsResult.Visible = True
            End If
        End If
        wizard1.NextEnabled = True
        wizard1.BackEnabled = True
    End Sub
    Private Sub gridMapping_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles gridItemMapping.EditingCell
        ' Sending F4 opens the cell's dropdown list as soon as editing starts.
        SendKeys.Send("{F4}")
    End Sub


    Private Sub wizard1_Finish(ByVal sender As Object, ByVal e As EventArgs) Handles wizard1.Finish
    End Sub

    Private Sub wizard1_Cancel(ByVal sender As Object, ByVal e As CancelEventArgs) Handles wizard1.Cancel
    End Sub

#End Region

End Class
