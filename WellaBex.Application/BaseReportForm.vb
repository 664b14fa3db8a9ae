' Lets the user create, edit, preview, rename and delete DevExpress report templates (.repx files)
' whose data is a snapshot of a Janus grid. An IReportFormHandler supplies the grid data, the
' detail-field definitions, the layout name, the folder, table and data-set names and the form
' title. OnLoad loads the data into the grid and then lists the templates found in the handler's
' folder. Each report action calls GetDataSet to copy the visible grid columns and rows into a
' DataSet, which becomes the report's DataSource. The field _reportName is shared state: it holds
' the name of the report currently open and feeds the window titles and error messages.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports System.Drawing.Printing
Imports System.IO
Imports System.ComponentModel.Design
Imports ALLALIO.LogService
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.Utils

Public Class BaseReportForm
    Inherits Form

    ''' <summary>
    ''' Name of the report currently being created, edited or previewed. Each report button handler
    ''' sets it before opening the designer or preview, and the title handlers and the print error
    ''' message read it.
    ''' </summary>
    Friend _reportName As String = String.Empty
    ''' <summary>
    ''' Source of everything that varies by report type: data, detail-field list, layout name,
    ''' folder, table and data-set names, and the form title.
    ''' </summary>
    Private _handler As IReportFormHandler

    Public Sub New()
        InitializeComponent()
        ' Assigns the field rather than the property, so no layout lookup or caption override runs
        ' here. Until Handler is set, the dummy supplies no data and empty names.
        _handler = New DummyHandler()
        ' The data group box stretches with the form on all four sides, while the refresh button
        ' stays pinned to the bottom-right corner.
        Me.gbData.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.btnRefresh.Anchor = System.Windows.Forms.AnchorStyles.Right Or System.Windows.Forms.AnchorStyles.Bottom
    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The Using block disposes whatever LockOpenConnection returns as soon as loading ends,
        ' even if loading throws. LoadData catches and shows its own errors.
        Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
            Me.LoadData()
        End Using

        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
        Me.Wizard1.FinishButtonText = "Close"
        ' The report list is built after the data load, from the folder named by the handler's
        ' FolderName.
        Me.LoadReports()
        Me.labelStep1.BringToFront()
        Me.labelStep2.BringToFront()
    End Sub
    

    Private Sub OnGroupByBoxCommand()
        Me.GridEX.GroupByBoxVisible = Not Me.GridEX.GroupByBoxVisible
    End Sub

    Private Sub OnFieldChooserCommand()
        If Me.GridEX.IsFieldChooserVisible Then
            Me.GridEX.HideFieldChooser()
        Else
            Me.GridEX.ShowFieldChooser(Me.FindForm())
        End If
    End Sub

    Private Sub GridEX_FieldChooserClosed(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.FieldChooserClosed

    End Sub

    ''' <summary>
    ''' Errors from the handler or from grid setup are shown to the user instead of thrown, so
    ''' OnLoad and the refresh button carry on.
    ''' </summary>
    Public Sub LoadData()
        Try
            SetDataSource(GetData)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    Protected Sub SetDataSource(ByVal source As Object)
        ' Detail columns are reconciled before binding, so a column exists for each detail field
        ' when the grid loads rows and raises LoadingRow.
        Me.UpdateDetailColumns()
        Me.GridEX.DataSource = Me.GetData()
        Me.filterEditor.Reload()
        ' Selects the first row only when one exists; an empty or Nothing source leaves no row
        ' selected.
        If Me.GridEX.RowCount > 0 Then
            Me.GridEX.Row = 0
        End If
    End Sub

    Private Sub LoadReports()
        ' The path comes from the handler's FolderName through WellaBexApp.GetTemplatesFolder. The
        ' folder is created if it is missing so that GetFiles below does not fail.
        Dim repFolder As New IO.DirectoryInfo(GetReportsFolder())
        If Not repFolder.Exists Then
            repFolder.Create()
            ' Refresh updates the cached directory state after Create.
            repFolder.Refresh()
        End If
        Me.lvReports.Clear()
        Dim nextRep As IO.FileInfo
        Dim nextItem As ListViewItem
        Dim repName As String
        For Each nextRep In repFolder.GetFiles("*.repx")
            ' Strips the extension, so "Sales Summary.repx" becomes "Sales Summary". A file named
            ' only ".repx" gives an empty name and is skipped.
            repName = nextRep.Name.Substring(0, nextRep.Name.Length - nextRep.Extension.Length)
            If repName <> "" Then
                nextItem = Me.lvReports.Items.Add(repName, 0)
                ' Every item goes into the first ListView group, which must already exist.
                Me.lvReports.Groups(0).Items.Add(nextItem)
                ' Tag holds the full path. Rename, edit, print and delete all act on this path,
                ' not on the displayed text.
                nextItem.Tag = nextRep.FullName
            End If
        Next
        If Me.lvReports.Items.Count > 0 Then
            ' Items are sorted by text, then the first one is selected, which enables the action
            ' buttons through SelectedIndexChanged.
            Me.lvReports.Sort()
            Me.lvReports.Items(0).Selected = True
        End If
    End Sub

    Protected Function GetLayoutName() As String
        Return Handler.GetLayoutName()
    End Function

    Protected Function GetData() As Object
        Return Handler.GetData()
    End Function

    ''' <summary>
    ''' Builds a snapshot of the grid as the user sees it: only visible columns, in on-screen order,
    ''' and one DataRow per grid row. The table and DataSet names come from the handler, and each
    ''' report binds its DataMember to Tables(0) by that table name.
    ''' </summary>
    Private Function GetDataSet() As DataSet
        Dim table As New DataTable(Me._tableName)
        Dim cols As New List(Of GridEXColumn)
        For Each col As GridEXColumn In Me.GridEX.CurrentTable.Columns
            If col.Visible Then
                cols.Add(col)
            End If
        Next
        cols.Sort(AddressOf CompareGridEXColumns)
        For Each col As GridEXColumn In cols
            ' Column names come from captions, so duplicates get a numeric suffix. For example,
            ' three columns captioned Name become Name, Name_1 and Name_2.
            Dim tempColName As String = String.Copy(col.Caption)
            Dim newColumn As DataColumn = Nothing
            If table.Columns.Contains(tempColName) Then
                Dim i As Integer = 1
                While newColumn Is Nothing
                    Dim tempName As String = String.Format("{0}_{1}", tempColName, i)
                    If table.Columns.Contains(tempName) Then
                        i += 1
                    Else
                        newColumn = table.Columns.Add(tempName)
                    End If
                End While
            Else
                newColumn = table.Columns.Add(tempColName)
            End If

            ' ButtonToolTipText carries the detail-field data type that UpdateDetailColumns stored
            ' there. Only DateTime, Number, Percent and Currency get typed columns; everything
            ' else, including DropDown, becomes String.
            Select Case col.ButtonToolTipText
                Case "DateTime"
                    newColumn.DataType = GetType(Date)
                Case "Number"
                    newColumn.DataType = GetType(Double)
                Case "Percent"
                    newColumn.DataType = GetType(Double)
                Case "Currency"
                    newColumn.DataType = GetType(Double)
                Case Else
                    newColumn.DataType = GetType(String)
            End Select
            newColumn.AutoIncrementSeed = col.Width
        Next
        Dim rows() As GridEXRow = Me.GridEX.GetRows()
        For Each row As GridEXRow In rows
            Dim newRow As DataRow = table.NewRow()

            ' Index i matches the DataTable's column order because columns were added in the order
            ' of cols. Values are read by column key, not by caption.
            For i As Integer = 0 To cols.Count - 1
                Dim RowData As Object = row.Cells(cols(i).Key).Value
                ' Nothing, or any value whose text is empty, becomes DBNull, so an empty string
                ' never has to convert into a Date or Double column.
                If RowData Is Nothing OrElse String.IsNullOrEmpty(RowData.ToString) Then
                    newRow(i) = DBNull.Value
                Else
                    newRow(i) = RowData
                End If
            Next
            table.Rows.Add(newRow)
        Next
        Dim result As New DataSet(Me._dataSetName)
        result.Tables.Add(table)

        Return result
    End Function

    Private Function GetReportsFolder() As String
        Return GetReportsFolder(Me._folderName)
    End Function

    ''' <summary>
    ''' Callable without a form instance. It passes the folder name and True on to
    ''' WellaBexApp.GetTemplatesFolder.
    ''' </summary>
    Public Shared Function GetReportsFolder(ByVal folderName As String) As String

        Dim reportsFolder As String = WellaBexApp.GetTemplatesFolder(folderName, True)

        Return reportsFolder
    End Function


    ''' <summary>
    ''' Sorts ascending by Position, so exported columns follow the grid's on-screen order.
    ''' </summary>
    Private Shared Function CompareGridEXColumns(ByVal col1 As GridEXColumn, ByVal col2 As GridEXColumn) As Integer
        Return col1.Position.CompareTo(col2.Position)
    End Function

    Private Sub btnFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.filterEditor.Visible = Not Me.filterEditor.Visible
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        Me.LoadData()
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub lvReports_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvReports.KeyUp

    End Sub

    Private Sub lvReports_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReports.DoubleClick
        ' Double-clicking a report previews it, the same as the print button.
        btnPrintReport_Click(sender, e)
    End Sub

    Private Sub lvReports_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvReports.AfterLabelEdit
        ' The label edit is always cancelled, so the ListView never shows a name that was not
        ' applied. On success, LoadReports rebuilds the list from disk with the new file name.
        e.CancelEdit = True
        Dim filePath As String = Me.lvReports.Items.Item(e.Item).Tag
        ' A Nothing or empty Label means no new text was entered, and nothing happens.
        If Not String.IsNullOrEmpty(e.Label) Then
            ' A case-insensitive match counts as unchanged, so renaming "sales" to "Sales" is
            ' ignored.
            If e.Label.Equals(Me.lvReports.Items.Item(e.Item).Text, StringComparison.InvariantCultureIgnoreCase) Then
                Return
            End If
            Try
                ' RenameFile takes a bare name, so the file stays in the reports folder with .repx
                ' appended. On failure the error is shown and the list is left as it was.
                My.Computer.FileSystem.RenameFile(filePath, e.Label + ".repx")
            Catch ex As Exception
                WellaBexApp.ShowEx(ex)
                Return
            End Try
            Me.LoadReports()
        End If
    End Sub

    Private Sub lvReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvReports.SelectedIndexChanged
        ' Delete, edit and print need a selected item; creating a new report does not.
        If lvReports.SelectedItems.Count > 0 Then
            EnableButtons()
        Else
            DisableButtons()
        End If
    End Sub

    Private Sub EnableButtons()
        Me.btnDeletReport.Enabled = True
        Me.btnEditReport.Enabled = True
        Me.btnPrintReport.Enabled = True
    End Sub
    Private Sub DisableButtons()
        Me.btnDeletReport.Enabled = False
        Me.btnEditReport.Enabled = False
        Me.btnPrintReport.Enabled = False
    End Sub

    Protected Function GetNewReportName() As String
        Return Handler.GetNewReportName()
    End Function

    Private Sub btnNewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewReport.Click
        Using Nameform As New CreateSimpleItemForm()
            Nameform.Text = "New Report Name"
            Nameform.ItemCaption = "Report name"
            ' Any result other than OK returns before the cursor, _reportName or any file is
            ' touched.
            If Not Nameform.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Return
            End If
            Me.Cursor = Cursors.WaitCursor
            Me._reportName = String.Copy(Nameform.ItemName)
            ' The new, empty report is bound to a fresh grid snapshot, with DataMember set to the
            ' snapshot's only table.
            Dim newReport As New DevExpress.XtraReports.UI.XtraReport
            newReport.Name = GetNewReportName()
            Dim data As DataSet = GetDataSet()
            newReport.DataSource = data
            newReport.DataMember = data.Tables(0).TableName
            Using designer As New XRDesignFormEx
                designer.OpenReport(newReport)
                ' The designer saves to the reports folder as "<entered name>.repx".
                designer.FileName = String.Format("{0}\{1}.repx", GetReportsFolder(), Nameform.ItemName)
                ' This handler resets the designer's caption to the report title each time the
                ' caption changes. It is removed once the dialog closes.
                AddHandler designer.TextChanged, AddressOf designer_TextChanged
                designer.Text = "Report Designer - " + Me._reportName
                ' The designer host is reached through the report's Site, which exists once
                ' OpenReport has placed the report in the designer.
                Dim DesignerHost As System.ComponentModel.Design.IDesignerHost = CType(newReport.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
                Dim componentDesigner As ComponentDesigner = CType(DesignerHost.GetDesigner(newReport), ComponentDesigner)

                ' The verb is matched by the display text DevExpress provides for the Report
                ' Wizard. Invoking it runs the wizard on the empty report before the designer
                ' window is shown.
                Dim ReportWizardVerb As DesignerVerb = Me.GetVerbByText(componentDesigner.Verbs, DevExpress.XtraReports.Design.DesignSR.Verb_ReportWizard)
                ReportWizardVerb.Invoke()

                designer.ShowDialog()
                RemoveHandler designer.TextChanged, AddressOf designer_TextChanged
            End Using
            ' Reloading picks up the template if the designer saved it.
            Me.LoadReports()

            Me.Cursor = Cursors.Default
        End Using
    End Sub

    Private Sub btnEditReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditReport.Click
        If lvReports.SelectedItems.Count <= 0 Then
            Return
        End If
        Me.Cursor = Cursors.WaitCursor
        Try
            Me._reportName = Me.lvReports.SelectedItems(0).Text
            Dim tempPath As String = Me.lvReports.SelectedItems(0).Tag.ToString

            ' A template that loads as Nothing is treated as unusable: the selected file is
            ' deleted and the list reloaded.
            Using report As XtraReport = XtraReport.FromFile(tempPath, True)
                If report Is Nothing Then
                    btnDeletReport_Click(sender, e)
                    Me.LoadReports()
                    Return
                End If
                Try
                    ' Opening the file with ReadWrite access and FileShare.None, then closing it
                    ' at once, checks that it can be written and is not held open elsewhere before
                    ' the designer may save over it. On failure the path is shown and the method
                    ' returns; Finally still restores the cursor.
                    Using IO.File.Open(tempPath, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)

                    End Using
                Catch ex As IO.IOException
                    WellaBexApp.ShowEx(New Exception(String.Format("Cannot open report in Read/Write mode: '{0}'" & Environment.NewLine & ex.Message, tempPath), ex))
                    Return
                Catch ex As UnauthorizedAccessException
                    WellaBexApp.ShowEx(New Exception(String.Format("Cannot open report in Read/Write mode: '{0}'" & Environment.NewLine & ex.Message, tempPath), ex))
                    Return
                End Try

                ' A fresh snapshot is taken each time, so the report sees the grid's current
                ' columns and rows.
                Dim data As DataSet = GetDataSet()
                report.DataSource = data
                report.DataMember = data.Tables(0).TableName

                Using designer As New XRDesignFormEx
                    designer.OpenReport(report)
                    ' The save target is the template's own path, so saving overwrites it in
                    ' place.
                    designer.FileName = Me.lvReports.SelectedItems(0).Tag.ToString
                    AddHandler designer.TextChanged, AddressOf designer_TextChanged
                    designer.Text = "Report Designer - " + Me._reportName

                    designer.ShowDialog()
                    RemoveHandler designer.TextChanged, AddressOf designer_TextChanged

                End Using
                ' Reloading after the designer closes reflects any save or rename.
                Me.LoadReports()
            End Using
        Catch ex As System.Exception
            WellaBexApp.ShowEx(ex)
        Finally

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnPrintReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintReport.Click
        ' Initialised so the error message below can be built even if the failure happens before
        ' the path is read.
        Dim tempPath As String = ""
        Try
            If lvReports.SelectedItems.Count <= 0 Then
                Return
            End If

            Me.Cursor = Cursors.WaitCursor
            Me._reportName = Me.lvReports.SelectedItems(0).Text
            tempPath = Me.lvReports.SelectedItems(0).Tag.ToString
            Using report As XtraReport = XtraReport.FromFile(tempPath, True)
                ' The DataSet is disposed only after the modal preview closes, because the preview
                ' reads from it.
                Using data As DataSet = GetDataSet()
                    report.DataSource = data
                    report.DataMember = data.Tables(0).TableName
                    report.ShowPreviewDialog()
                End Using
            End Using
        Catch ex As System.Exception
            ' Failures go to the log service together with the report name and path, rather than
            ' to WellaBexApp.ShowEx.
            ALLALIO.LogService.ShowEx(ex, String.Format("Unable to run report '{0}', path '{1}'", Me._reportName, tempPath), True)
        Finally

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnDeletReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeletReport.Click
        If lvReports.SelectedItems.Count <= 0 Then
            Return
        End If
        ' Deletes the file at the item's Tag path, then rebuilds the list. Edit also calls this
        ' for templates that load as Nothing.
        IO.File.Delete(Me.lvReports.SelectedItems(0).Tag)
        Me.LoadReports()
    End Sub

    ''' <summary>
    ''' Linear search by exact, case-sensitive text; returns Nothing when no verb matches.
    ''' </summary>
    Private Function GetVerbByText(ByVal coll As System.ComponentModel.Design.DesignerVerbCollection, ByVal text As String) As System.ComponentModel.Design.DesignerVerb
        For Each verb As System.ComponentModel.Design.DesignerVerb In coll
            If verb.Text = text Then
                Return verb
            End If
        Next
        Return Nothing
    End Function

    Private Sub designer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' sender is used late-bound. It is the designer form this handler was attached to, and its
        ' caption is forced back to the report title.
        sender.Text = "Report Designer - " + Me._reportName
    End Sub

    Private Sub preview_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Text = "Report Preview - " + Me._reportName
    End Sub

    ''' <summary>
    ''' Nothing means the handler has no detail fields, and UpdateDetailColumns then leaves the
    ''' grid's columns unchanged.
    ''' </summary>
    Public Function GetDetailFieldsList() As System.Collections.IList
        Return Handler.GetDetailFieldsList()
    End Function

    ''' <summary>
    ''' Keeps the grid's detail-field columns in step with the handler's list. Columns tagged
    ''' DetailField whose Guid key is no longer listed are removed, and each listed field gets a
    ''' column keyed by its DetailFieldId, created when first seen. Keys to remove are collected
    ''' first, because removing columns inside the For Each over the same collection would break the
    ''' enumeration.
    ''' </summary>
    Private Sub UpdateDetailColumns()
        Dim detailFields As IList = GetDetailFieldsList()
        If detailFields Is Nothing Then
            Return
        End If
        Dim colsToRemove As New List(Of String)
        For Each Column As GridEXColumn In Me.GridEX.CurrentTable.Columns
            If Column.Tag = "DetailField" Then
                ' Keys of tagged columns must parse as Guids. Columns created below use
                ' DetailFieldId.ToString, which parses back.
                Dim detailFieldId As New Guid(Column.Key)
                Dim isFound As Boolean = False
                For Each CurrentDetailField In detailFields
                    If CurrentDetailField.DetailFieldId.Equals(detailFieldId) Then
                        isFound = True
                        Exit For
                    End If
                Next
                If Not isFound Then
                    colsToRemove.Add(Column.Key)
                End If
            End If
        Next
        For Each key As String In colsToRemove
            Me.GridEX.CurrentTable.Columns.Remove(key)
        Next

        For Each CurrentDetailField In detailFields
            Dim ColumnKey As String = CurrentDetailField.DetailFieldId.ToString
            ' Lookup by key gives Nothing when the column is absent, and the column is then
            ' created.
            Dim Column As GridEXColumn = Me.GridEX.CurrentTable.Columns(ColumnKey)
            If Column Is Nothing Then
                Column = Me.GridEX.CurrentTable.Columns.Add(ColumnKey)
                Column.Visible = True
                Column.Tag = "DetailField"
            End If
            ' These settings are applied on every call, so existing columns also pick up renamed
            ' fields, new formats or changed types.
            Column.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.DataBound
            Column.Caption = CurrentDetailField.Name
            Column.HeaderToolTip = CurrentDetailField.Name
            ' The type name stored here is what GetDataSet reads to choose DataColumn types.
            Column.ButtonToolTipText = CurrentDetailField.DataType
            Column.FormatMode = Janus.Windows.GridEX.FormatMode.Automatic
            Column.FormatString = CurrentDetailField.DataFormat

            ' DropDown gets a combo listing each allowed value as both value and text. The two
            ' multi-select types get a drop-down list, and every other type is read-only.
            If CurrentDetailField.DataType = "DropDown" Then
                Column.EditType = Janus.Windows.GridEX.EditType.Combo
                Dim ValueList As New Janus.Windows.GridEX.GridEXValueListItemCollection
                For Each value As String In CurrentDetailField.DropDownValueList
                    ValueList.Add(value, value)
                Next
                Column.EditValueList = ValueList
            ElseIf CurrentDetailField.DataType = "DropDownMultiSelect" OrElse CurrentDetailField.datatype = "HierarchicalMultiSelect" Then
                Column.EditType = Janus.Windows.GridEX.EditType.DropDownList
            Else
                Column.EditType = Janus.Windows.GridEX.EditType.NoEdit
            End If
        Next

    End Sub
    

    ''' <summary>
    ''' Fills detail-field cells as each record row loads, taking values from the bound object's
    ''' DetailDatas collection.
    ''' </summary>
    Private Sub GridEX_LoadingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
      
        ' Acts only on record rows with a bound object. Other row types, and objects whose
        ' DetailDatas is Nothing, are left untouched.
        If e.Row.RowType = RowType.Record AndAlso e.Row.DataRow IsNot Nothing Then
            If e.Row.DataRow.DetailDatas Is Nothing Then
                Return
            End If
            ' Contact objects are brought in sync before their DetailDatas are read.
            Dim currentContact As BusinessLayer.Contact = TryCast(e.Row.DataRow, BusinessLayer.Contact)
            If currentContact IsNot Nothing Then
                currentContact.EnsureLoadInSync()
            End If
            For Each detailData In e.Row.DataRow.DetailDatas
                Dim nextCell As GridEXCell = Nothing
                Dim FieldId As Object = detailData.DetailFieldId
                ' The cell is found by matching the field id's string form to the column key
                ' created in UpdateDetailColumns. Detail data with no matching column is skipped.
                Dim FieldKey As String = FieldId.ToString
                For Each cell As GridEXCell In e.Row.Cells
                    If cell.Column.Key = FieldKey Then
                        nextCell = cell
                        Exit For
                    End If
                Next
                If nextCell IsNot Nothing Then
                    ' Converts the raw data according to the field type before display.
                    nextCell.Value = UserFieldsHelper.GetObjValue(detailData.FieldType, detailData.Data, FieldId)
                End If
            Next
        End If
    End Sub

    Private Sub GridEX_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX.MouseUp
        ' Right-clicking a column header opens the field chooser; clicks anywhere else are
        ' ignored.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim area As GridArea = GridEX.HitTest(e.X, e.Y)
            If area = GridArea.ColumnHeader Then
                Dim column As GridEXColumn = Me.GridEX.ColumnFromPoint(e.X, e.Y)
                If Not IsNothing(column) Then
                    GridEX.ShowFieldChooser(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigning a handler rejects Nothing, applies its form title, switches the grid to the layout
    ''' named by the handler and replaces some fixed column captions with user-defined captions.
    ''' </summary>
    Friend Property Handler() As IReportFormHandler
        Get
            Return Me._handler
        End Get
        Set(ByVal value As IReportFormHandler)
            If value Is Nothing Then
                Throw New ArgumentNullException("value")
            End If
            Me._handler = value

            ' An empty FormText keeps the current title.
            If Not String.IsNullOrEmpty(value.FormText) Then
                Me.Text = value.FormText
            End If

            Dim tempColumnId As String
            Dim tempLayout As Janus.Windows.GridEX.GridEXLayout
            tempColumnId = GetLayoutName()
            ' The layout name serves both as the key for the grid layout lookup and as the
            ' selector for the caption overrides below.
            tempLayout = Me.GridEX.FindLayout(tempColumnId)
            Me.GridEX.CurrentLayout = tempLayout

            'User Define Fields
            Select Case tempColumnId
                ' Each case needs its two named columns in the chosen layout. Any other layout
                ' name keeps the captions as designed.
                Case "Accounts"
                    Me.GridEX.CurrentTable.Columns("Types1").Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountTypes1)
                    Me.GridEX.CurrentTable.Columns("Types2").Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.AccountTypes2)
                Case "Contacts"
                    Me.GridEX.CurrentTable.Columns("Types1").Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactTypes1)
                    Me.GridEX.CurrentTable.Columns("Types2").Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactTypes2)
                Case "Activities"
                    Me.GridEX.CurrentTable.Columns("CategoryName1").Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ActivityItem1Caption)
                    Me.GridEX.CurrentTable.Columns("CategoryName2").Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ActivityItem2Caption)
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Read through the current handler on every access, so the names follow whichever handler was
    ''' assigned last.
    ''' </summary>
    Private ReadOnly Property _tableName() As String
        Get
            Return Handler.TableName
        End Get
    End Property

    Private ReadOnly Property _folderName() As String
        Get
            Return Handler.FolderName
        End Get
    End Property

    Private ReadOnly Property _dataSetName() As String
        Get
            Return Handler.DataSetName
        End Get
    End Property

    ''' <summary>
    ''' Handler installed by the constructor: it returns no data and no detail fields, the
    ''' "Activities" layout name and empty strings for the names and the title. An empty FormText
    ''' means the Handler setter keeps the form's existing title.
    ''' </summary>
    Public NotInheritable Class DummyHandler
        Implements IReportFormHandler

        Public Function GetData() As Object Implements IReportFormHandler.GetData
            Return Nothing
        End Function

        Public Function GetDetailFieldsList() As System.Collections.IList Implements IReportFormHandler.GetDetailFieldsList
            Return Nothing
        End Function

        Public Function GetLayoutName() As String Implements IReportFormHandler.GetLayoutName
            ' Read through GetLayoutName only when a DummyHandler is assigned through the Handler
            ' property, since the constructor sets the field directly.
            Return "Activities"
        End Function

        Public Function GetNewReportName() As String Implements IReportFormHandler.GetNewReportName
            Return ""
        End Function

        Public ReadOnly Property DataSetName() As String Implements IReportFormHandler.DataSetName
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property FolderName() As String Implements IReportFormHandler.FolderName
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property TableName() As String Implements IReportFormHandler.TableName
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property FormText() As String Implements IReportFormHandler.FormText
            Get
                Return ""
            End Get
        End Property
    End Class

End Class
