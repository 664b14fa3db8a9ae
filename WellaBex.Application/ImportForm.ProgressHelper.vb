' Drives the per-entity steps of the import wizard. Each ProgressHelper ties one entity's mapping
' grid, table combo, unique-field combos, progress bar and result label together, and decides
' whether that step may run. Workers build a result DataTable whose columns come from the mapping
' grid's first column, with repeated names suffixed. They fill it from Excel when the import type
' is "excel", then pass it to FilterOutRows with the entity's required-field check. OkToRun locks
' the wizard when a step starts and OnCompleted unlocks it, while the page-switch handler steps
' over the pages of entities not chosen for import.
Imports System.ComponentModel
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData
Imports System.Linq

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

#Region "Classes"

    ''' <summary>
    ''' Lets the per-entity required-field checks ask whether a mapped position holds a value,
    ''' either on a mapping grid row or on an imported data row; the flag asks the implementer not
    ''' to change highlighting.
    ''' </summary>
    Public Interface IRowAnalyzer
        Function IsNonEmpty(ByVal idx As Integer, ByVal noHighlight As Boolean) As Boolean
    End Interface

    ''' <summary>
    ''' Adapts one imported DataRow to IRowAnalyzer so the same per-entity checks used on the
    ''' mapping page can run against data rows; it negates IsEmpty for the given column index and
    ''' ignores the highlight flag.
    ''' </summary>
    Public Structure DataRowAnalyzer
        Implements IRowAnalyzer
        Private Row As DataRow

        Sub New(ByVal r As DataRow)
            Row = r
        End Sub

        Public Function IsNonEmpty(idx As Integer, ByVal noHighlight As Boolean) As Boolean Implements IRowAnalyzer.IsNonEmpty
            Return Not IsEmpty(Row, idx)
        End Function
    End Structure

    ''' <summary>
    ''' Shape shared by the per-entity checks such as OkToRunSale and OkToRunActivity: an analyzer
    ''' to query plus the no-highlight flag, returning whether the required fields are present.
    ''' </summary>
    Private Delegate Function DoCheckDelegate(ByVal row As IRowAnalyzer, ByVal b As Boolean) As Boolean

    ''' <summary>
    ''' Holds the controls of one entity's mapping and progress pages and the logic common to every
    ''' entity: showing the mapping grid only after a worksheet is chosen, deciding whether the step
    ''' may run, painting missing required mappings coral and presenting the worker's result. The
    ''' mapping grid's DataTable holds the field key (a Guid or a name) in column 0 and the chosen
    ''' source column in column 1, and the helper itself answers IRowAnalyzer queries over those
    ''' rows.
    ''' </summary>
    Private Class ProgressHelper
        Implements IRowAnalyzer
        Public PB As ProgressBar
        Public lblResult As Label
        Public gridResult As Janus.Windows.GridEX.GridEX
        Private _gridMapping As Janus.Windows.GridEX.GridEX
        Private _gridMissingLabel As Label
        Private WithEvents _cmbTable As Janus.Windows.EditControls.UIComboBox
        Public bgWorker As BackgroundWorker

        ''' <summary>
        ''' Entity-specific check used by IsOkToRun; it must be assigned before IsOkToRun runs with
        ''' no unique field selected, because that is when it gets called.
        ''' </summary>
        Friend Check As DoCheckDelegate
        ''' <summary>
        ''' Receives True to let the user move through the wizard and False to lock it while the
        ''' worker runs.
        ''' </summary>
        Public EnableWizard As Action(Of Boolean)

        ''' <summary>
        ''' The first assignment of a grid creates a placeholder label with the grid's size,
        ''' location and anchor on the grid's parent, so the grid must already have a parent;
        ''' UpdateGridMapping then keeps the label and grid mutually exclusive.
        ''' </summary>
        Public Property gridMapping() As Janus.Windows.GridEX.GridEX
            Get
                Return _gridMapping
            End Get
            Set(ByVal value As Janus.Windows.GridEX.GridEX)
                _gridMapping = value
                If _gridMissingLabel Is Nothing AndAlso _gridMapping IsNot Nothing Then
                    Dim ctrl As New Label
                    ctrl.Size = _gridMapping.Size
                    ctrl.Location = _gridMapping.Location
                    ctrl.Anchor = _gridMapping.Anchor
                    ctrl.AutoSize = False
                    ' Starts opposite to the grid; UpdateGridMapping below corrects both at once.
                    ctrl.Visible = Not _gridMapping.Visible
                    ctrl.Text = "Please choose Excel worksheet above to set mappings" ' 'L10Nstring
                    ctrl.TextAlign = ContentAlignment.MiddleCenter
                    _gridMapping.Parent.Controls.Add(ctrl)
                    _gridMissingLabel = ctrl
                End If
                UpdateGridMapping()
            End Set
        End Property
        ''' <summary>
        ''' Assigning rebinds the WithEvents handler to the new combo and refreshes the grid's
        ''' visibility.
        ''' </summary>
        Public Property cmbTable() As Janus.Windows.EditControls.UIComboBox
            Get
                Return _cmbTable
            End Get
            Set(ByVal value As Janus.Windows.EditControls.UIComboBox)
                _cmbTable = value
                UpdateGridMapping()
            End Set
        End Property

        ''' <summary>
        ''' Adds one untyped (string) column per mapping row, named after column 0; repeated keys
        ''' take the first free numeric suffix. Example: keys Name, Name, Name give Name, Name_1,
        ''' Name_2; if Name_1 already exists, the second Name becomes Name_2 instead.
        ''' </summary>
        Public Sub FillResultTable(resultTable As DataTable)
            Dim column As DataColumn

            For Each row As DataRow In gridMapping.DataSource.Rows

                Dim key = String.Copy(row(0).ToString)
                column = Nothing
                If resultTable.Columns.Contains(key) Then
                    Dim cnt As Integer = 1
                    ' Ends as soon as a free suffixed name is found; cnt grows only while names
                    ' collide.
                    While column Is Nothing
                        Dim k2 = String.Format("{0}_{1}", key, cnt)
                        If resultTable.Columns.Contains(k2) Then
                            cnt += 1
                        Else
                            column = resultTable.Columns.Add(k2)
                        End If
                    End While
                Else
                    column = resultTable.Columns.Add(key)
                End If
            Next

        End Sub


        ''' <summary>
        ''' Builds a fresh package on each read from the result grid's table, the selected key field
        ''' and the constraint index; the table is Nothing until OnCompleted has bound a non-empty
        ''' result.
        ''' </summary>
        Public ReadOnly Property ImportData As Importing.BulkImportData
            Get
                Return New Importing.BulkImportData() With
                    {
                        .DataSource = CType(gridResult.DataSource, DataTable),
                        .KeyField = SelectedUniqueField,
                        .UniqueConstraintId = UniqueConstraintId
                    }
            End Get
        End Property
        Public idCombo As Janus.Windows.EditControls.UIComboBox
        Public constraintCombo As Janus.Windows.EditControls.UIComboBox
        ''' <summary>
        ''' The combo's position serves as the constraint id: 0 when there is no combo, -1 when the
        ''' combo has no selection.
        ''' </summary>
        Public ReadOnly Property UniqueConstraintId() As Integer
            Get
                If constraintCombo Is Nothing Then
                    Return 0
                End If
                Return constraintCombo.SelectedIndex
            End Get
        End Property
        ''' <summary>
        ''' Yields a field only when the id combo is enabled, which EnableUniqueFieldCombos ties to
        ''' overwrite mode, and its selected value is a field descriptor; otherwise Nothing.
        ''' </summary>
        Public ReadOnly Property SelectedUniqueField() As ICustomFieldDescriptor
            Get
                If idCombo IsNot Nothing AndAlso idCombo.Enabled AndAlso idCombo.SelectedValue IsNot Nothing AndAlso TypeOf idCombo.SelectedValue Is ICustomFieldDescriptor Then
                    Return CType(idCombo.SelectedValue, ICustomFieldDescriptor)
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Three outcomes: Nothing when no unique field is selected, -1 when the field has no
        ''' mapping row or its row has no source column, otherwise that row's index. As a side
        ''' effect the matched row's mapping cell is painted or cleared.
        ''' </summary>
        Public ReadOnly Property SelectedUniqueFieldIndex() As Integer?
            Get
                Dim selField = SelectedUniqueField
                If selField IsNot Nothing Then
                    Dim Id = selField.FieldId
                    For i = 0 To gridMapping.RowCount - 1
                        Dim gr = gridMapping.GetRow(i)
                        Dim isMatch = False
                        Dim o = gr.Cells(0).Value
                        ' Column 0 may hold the field's Guid or, for fields keyed by name, a
                        ' string compared with the descriptor's Name.
                        If TypeOf o Is Guid Then
                            If CType(o, Guid) = Id Then
                                isMatch = True
                            End If
                        ElseIf TypeOf o Is String Then
                            If CStr(o) = CType(selField, IDescriptorInfo).Name Then
                                isMatch = True
                            End If
                        End If
                        If isMatch Then
                            Dim r = gr.Cells(1).Value
                            Dim b As Boolean
                            If r IsNot Nothing AndAlso Not IsDBNull(r) AndAlso Not String.IsNullOrEmpty(CStr(r)) Then
                                b = False
                            Else
                                b = True
                            End If
                            ' Paints the unique field's cell when it is unmapped, so the user sees
                            ' why the step cannot run.
                            SetRequiredMissing(gr, b)
                            If b Then
                                Return -1
                            Else
                                Return i
                            End If
                        End If
                    Next
                    Return -1
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Reading e.Result throws when the worker failed or was cancelled, so it is read only
        ''' after both cases are excluded; a cancelled run leaves the label unchanged. Fmt must take
        ''' the row count as {0}, and the result grid is bound and shown only when at least one row
        ''' remains. The wizard is re-enabled in every case, undoing the lock set by OkToRun.
        ''' </summary>
        Public Sub OnCompleted(ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
            If e.Error IsNot Nothing Then
                lblResult.Text = e.Error.Message
            ElseIf Not e.Cancelled Then
                Dim tbl = CType(e.Result, DataTable)
                lblResult.Text = String.Format(Me.Fmt, tbl.Rows.Count)
                If tbl.Rows.Count > 0 Then
                    gridResult.DataSource = tbl
                    gridResult.RetrieveStructure()
                    gridResult.Visible = True
                End If
            End If
            EnableWizard.Invoke(True)
        End Sub

        ''' <summary>
        ''' A mapping row counts as selected when column 1 holds non-empty text.
        ''' </summary>
        Private Function IsRowSelected(ByVal row As Janus.Windows.GridEX.GridEXRow) As Boolean
            Dim o = row.Cells(1).Value
            If o Is Nothing OrElse IsDBNull(o) Then Return False
            Dim s = o.ToString
            Return s.Length > 0
        End Function

        ''' <summary>
        ''' Reads the underlying DataTable row by index; an index at or beyond the row count returns
        ''' False. Unless noHighlight is set, the matching grid row's cell is painted or cleared to
        ''' reflect the answer.
        ''' </summary>
        Public Function IsNonEmpty(rowIdx As Integer, noHighlight As Boolean) As Boolean Implements IRowAnalyzer.IsNonEmpty
            Dim rows = CType(gridMapping.DataSource, DataTable).Rows
            If rows.Count <= rowIdx Then Return False
            Dim r = rows(rowIdx)
            Dim result As Boolean
            Dim o = r(1)
            If o Is Nothing OrElse IsDBNull(o) Then
                result = False
            Else
                result = o.ToString.Length > 0
            End If
            If Not noHighlight Then
                SetRequiredMissing(gridMapping.GetRow(r), Not result)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Either clears the cell's style, or paints it coral and moves the grid's current cell
        ''' there; when several cells are flagged in turn, the last one ends up current. Format
        ''' redraws the row in both cases.
        ''' </summary>
        Private Sub SetRequiredMissing(row As Janus.Windows.GridEX.GridEXRow, setMissing As Boolean)
            Dim mandatoryValueCell = row.Cells(1)
            If Not setMissing Then
                mandatoryValueCell.FormatStyle = Nothing
            Else
                mandatoryValueCell.FormatStyle = New Janus.Windows.GridEX.GridEXFormatStyle
                mandatoryValueCell.FormatStyle.BackColor = Color.Coral
                gridMapping.Row = mandatoryValueCell.Row.Position
                gridMapping.CurrentColumn = mandatoryValueCell.Column
            End If

            mandatoryValueCell.Row.Format()
        End Sub

        ''' <summary>
        ''' True on the first mapping row with a source column chosen; OkToRun uses it to tell a
        ''' misconfigured step from one the user left empty.
        ''' </summary>
        Public Function AnySelected() As Boolean
            For Each row As Janus.Windows.GridEX.GridEXRow In gridMapping.GetRows()
                If IsRowSelected(row) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Tri-state pre-check shared by all entities. True when no mapping table is loaded;
        ''' Nothing when no unique field is selected, leaving the decision to the entity check;
        ''' otherwise True only if the unique field is mapped and at least one other row is mapped
        ''' too. Example: unique field on row 2 mapped and row 0 mapped gives True; the unique field
        ''' mapped alone, or unmapped, gives False.
        ''' </summary>
        Private Function OkToRunAny() As Boolean?
            If gridMapping.DataSource Is Nothing Then
                Return True
            End If
            Dim uif = SelectedUniqueFieldIndex
            If Not uif.HasValue Then Return Nothing
            If uif.Value >= 0 Then
                For i = 0 To gridMapping.RowCount
                    ' Rows are probed with noHighlight so this scan leaves cell colours alone, and
                    ' the unique field's own row is skipped.
                    If (uif.HasValue And i <> uif.Value) AndAlso IsNonEmpty(i, True) Then
                        Return True
                    End If
                Next
            End If
            Return False
        End Function
        Public Function IsOkToRun() As Boolean
            Return OkToRun(Check)
        End Function

        ''' <summary>
        ''' Falls back to the entity check only when the pre-check gives no verdict, passing this
        ''' helper as the analyzer with highlighting on so missing required mappings get painted.
        ''' </summary>
        Private Function OkToRun(p As DoCheckDelegate) As Boolean
            Dim an = OkToRunAny()
            If an.HasValue Then
                Return an.Value
            End If
            Return p(Me, False)
        End Function

        Public Function OkToRunActivities() As Boolean
            Return OkToRun(AddressOf OkToRunActivity)
        End Function

        Public Function OkToRunSales() As Boolean
            Return OkToRun(AddressOf OkToRunSale)
        End Function

        Public Function OkToRunQuotations() As Boolean
            Return OkToRun(AddressOf OkToRunQuotation)
        End Function

        Public Function OkToRunOpportunities() As Boolean
            Return OkToRun(AddressOf OkToRunOpportunity)
        End Function

        Public Function OkToRunContacts() As Boolean
            Return OkToRun(AddressOf OkToRunContact)
        End Function

        Public Function OkToRunAccounts() As Boolean
            Return OkToRun(AddressOf OkToRunAccount)
        End Function

        ''' <summary>
        ''' Resets the progress bar, label and result grid before each run. When the criteria fail
        ''' it sets the bar to a fixed value, reports missing required fields if anything was mapped
        ''' or skipping if nothing was, and unlocks the wizard; when they pass it locks the wizard
        ''' until OnCompleted unlocks it.
        ''' </summary>
        Public Function OkToRun(ByVal requiredCriteriaMet As Boolean) As Boolean
            PB.Value = 0
            lblResult.Text = ""
            gridResult.Visible = False
            gridResult.DataSource = Nothing
            If Not requiredCriteriaMet Then
                PB.Value = 1000000
                If AnySelected() Then
                    lblResult.Text = "Required fields not set" ' 'L10Nstring
                Else
                    lblResult.Text = "Skipping" ' 'L10Nstring
                End If
                EnableWizard.Invoke(True)
                Return False
            Else
                EnableWizard.Invoke(False)
                Return True
            End If
        End Function

        ''' <summary>
        ''' Fires only for the combo currently assigned, since the field is declared WithEvents.
        ''' </summary>
        Private Sub _cmbTable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _cmbTable.SelectedIndexChanged
            UpdateGridMapping()
        End Sub

        ''' <summary>
        ''' Shows the grid only when a table other than the first combo entry is selected; index 0
        ''' or no selection hides it and shows the placeholder instead. Nothing happens until both
        ''' the combo and the grid have been assigned.
        ''' </summary>
        Private Sub UpdateGridMapping()
            If cmbTable IsNot Nothing AndAlso gridMapping IsNot Nothing Then
                Dim iid = cmbTable.SelectedIndex > 0
                If _gridMissingLabel IsNot Nothing Then
                    _gridMissingLabel.Visible = Not iid
                End If
                gridMapping.Visible = iid
            End If
        End Sub

        ''' <summary>
        ''' Format string for the result label; OnCompleted fills {0} with the imported row count.
        ''' </summary>
        Public Fmt As String
    End Class

#End Region


#Region "Opportunities"


    ''' <summary>
    ''' Runs on the worker thread. Builds columns from the opportunity mapping grid with the same
    ''' suffixing rule as FillResultTable, reads Excel rows only when the import type is "excel" and
    ''' takes e.Cancel from that call, then filters rows with the opportunity check. For any other
    ''' import type no rows are read before filtering.
    ''' </summary>
    Private Sub bgOpportunitiesWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgOpportunitiesWorker.DoWork
        Dim resultTable As New DataTable("Opportuntities")

        Dim column As DataColumn

        For Each row As DataRow In gridOpportunityMapping.DataSource.Rows

            Dim key = String.Copy(row(0).ToString)
            column = Nothing
            If resultTable.Columns.Contains(key) Then
                Dim cnt As Integer = 1
                While column Is Nothing
                    Dim k2 = String.Format("{0}_{1}", key, cnt)
                    If resultTable.Columns.Contains(k2) Then
                        cnt += 1
                    Else
                        column = resultTable.Columns.Add(k2)
                    End If
                End While
            Else
                column = resultTable.Columns.Add(key)
            End If
        Next

        Select Case _importType
            Case "excel"
                e.Cancel = ExcelOpportunitiesDoWork(resultTable)
        End Select

        FilterOutRows(e, resultTable, Function(row, noHighlight) OkToRunOpportunity(row, noHighlight))
    End Sub


    ''' <summary>
    ''' Worker percentages go straight to the bar, so its range must admit them.
    ''' </summary>
    Private Sub bgOpportunitiesWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgOpportunitiesWorker.ProgressChanged
        pbOpportunitiesProgress.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Result display and wizard unlocking are handled by the shared helper.
    ''' </summary>
    Private Sub bgOpportunitiesWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgOpportunitiesWorker.RunWorkerCompleted
        oppProgress.OnCompleted(e)
    End Sub

    ''' <summary>
    ''' When the newly shown page is the mapping or progress page of an entity whose import box is
    ''' unchecked, moves one more page in the direction of travel; every other page is left alone.
    ''' Example: moving forward from page 4 onto an unchecked opportunity mapping page at 5 sets the
    ''' index to 6.
    ''' </summary>
    Private Sub wizard1_AfterSwitchPages(ByVal sender As Object, ByVal e As Wizard.AfterSwitchPagesEventArgs) _
        Handles wizard1.AfterSwitchPages
        Dim p = wizard1.Pages(e.NewIndex)

        If (p Is opportunityMappingPage OrElse
            p Is opportunityProgressPage) AndAlso
           Not chkImportOpportunities.Checked Then

        ElseIf (p Is activityMappingPage OrElse
                p Is activityProgressPage) AndAlso
               Not chkImportActivities.Checked Then

        ElseIf (p Is quotationMappingPage OrElse
                p Is quotationProgressPage) AndAlso
               Not chkImportQuotations.Checked Then

        ElseIf (p Is salesMappingPage OrElse
                p Is salesProgressPage) AndAlso
               Not chkImportSales.Checked Then

        ElseIf (p Is campaignMappingPage OrElse
                p Is campaignProgressPage) AndAlso
            Not chkImportCampaigns.Checked Then

        ElseIf (p Is caseMappingPage OrElse
                p Is caseProgressPage) AndAlso
            Not chkImportCases.Checked Then

        Else
            Exit Sub
        End If
        ' The counter is non-zero only for the duration of this programmatic page move.
        noCancelWizardPageChange += 1
        If e.NewIndex > e.OldIndex Then
            wizard1.SelectedIndex += 1
        Else
            wizard1.SelectedIndex -= 1
        End If
        noCancelWizardPageChange -= 1

    End Sub

    Private Sub cmbSaleMappingTable_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cmbSaleMappingTable.SelectedIndexChanged
        SetSaleMappingFields()
    End Sub

#End Region

#Region "Activities"

    Private Sub cmbActivityMappingTable_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cmbActivityMappingTable.SelectedIndexChanged
        SetActivityMappingFields()
    End Sub

    Private Sub bgActivitiesWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgActivitiesWorker.RunWorkerCompleted
        activityProgress.OnCompleted(e)
    End Sub

    Private Sub bgActivitiesWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgActivitiesWorker.ProgressChanged
        pbActivitiesProgress.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Same column building as the other workers, but the activity mapping table may carry a third
    ''' column; when it is present and non-empty, its text is stored on the new column as the "id"
    ''' extended property, keeping the field id with the column even when its name was suffixed.
    ''' </summary>
    Private Sub bgActivitiesWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgActivitiesWorker.DoWork
        Dim resultTable As New DataTable("Activities")

        Dim column As DataColumn

        For Each row As DataRow In gridActivityMapping.DataSource.Rows

            Dim key = String.Copy(row(0).ToString)
            column = Nothing
            If resultTable.Columns.Contains(key) Then
                Dim cnt As Integer = 1
                While column Is Nothing
                    Dim k2 = String.Format("{0}_{1}", key, cnt)
                    If resultTable.Columns.Contains(k2) Then
                        cnt += 1
                    Else
                        column = resultTable.Columns.Add(k2)
                    End If
                End While
            Else
                column = resultTable.Columns.Add(key)
            End If
            If row.Table.Columns.Count > 2 AndAlso Not row.IsNull(2) Then
                Dim fid = row(2).ToString
                If Not String.IsNullOrEmpty(fid) Then
                    column.ExtendedProperties.Add("id", fid)
                End If
            End If
        Next

        Select Case _importType
            Case "excel"
                e.Cancel = ExcelActivitiesDoWork(resultTable)
        End Select

        FilterOutRows(e, resultTable, Function(row, noHighlight) OkToRunActivity(row, noHighlight))
    End Sub

    Private Sub chkImportOpportunities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkImportOpportunities.CheckedChanged
        EnableSkipRows()
    End Sub

    Private Sub chkImportActivities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chkImportActivities.CheckedChanged, chkImportCases.CheckedChanged, chkImportCampaigns.CheckedChanged
        EnableSkipRows()
    End Sub

    ''' <summary>
    ''' The skip-on-no-contact-match option is offered only when activities or opportunities are
    ''' imported; the case and campaign boxes also trigger this refresh but do not affect the
    ''' result.
    ''' </summary>
    Private Sub EnableSkipRows()
        chkSkipRowsOnNoContactMatch.Enabled = chkImportActivities.Checked OrElse chkImportOpportunities.Checked
    End Sub

    ''' <summary>
    ''' Id combos are usable only in overwrite mode, which in turn lets SelectedUniqueField return a
    ''' field; every toggle also resets each constraint combo to its first entry.
    ''' </summary>
    Private Sub EnableUniqueFieldCombos()
        Dim e = chkOverwriteExistingRecords.Checked
        For Each i In AllProgressHelpers
            If i.idCombo IsNot Nothing Then
                i.idCombo.Enabled = e
            End If
            If i.constraintCombo IsNot Nothing Then
                i.constraintCombo.SelectedIndex = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Asks for confirmation when overwrite is switched on; declining clears the box, which raises
    ''' this handler again with the box unchecked, so no second prompt appears and the combos end up
    ''' disabled.
    ''' </summary>
    Private Sub chkOverwriteExistingRecords_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkOverwriteExistingRecords.CheckedChanged
        If chkOverwriteExistingRecords.Checked Then
            If MessageBox.Show(
                Me, _
                "In this mode, import will not be rejecting duplicate records." &
                " You should only use this mode when you are re-importing same" &
                " file again (for example, with new data)." &
                " Are you sure you want to overwrite existing data?", Text, _
                MessageBoxButtons.OKCancel, _
                MessageBoxIcon.Exclamation _
                ) <> System.Windows.Forms.DialogResult.OK Then
                chkOverwriteExistingRecords.Checked = False
            End If
        End If
        EnableUniqueFieldCombos()
    End Sub

#End Region

#Region "Quotations"


    Private Sub cmbQuotationMappingTable_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cmbQuotationMappingTable.SelectedIndexChanged
        SetQuotationMappingFields()
    End Sub

    Private Sub bgQuotationsWorker_ProgressChanged(ByVal sender As Object, _
                                                   ByVal e As ProgressChangedEventArgs) _
        Handles bgQuotationsWorker.ProgressChanged
        pbQuotationProgress.Value = e.ProgressPercentage
    End Sub

    <Serializable()> _
    Private Structure RunWorkerArg
        Public ExternalColumnID As Integer?
        Public UniqueConstraintID As Integer
    End Structure

    ''' <summary>
    ''' Quotation worker with the same column rule and Excel fill as the opportunity worker; it also
    ''' stores the filtered table in e.Result, which OnCompleted reads.
    ''' </summary>
    Private Sub bgQuotationsWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgQuotationsWorker.DoWork
        Dim resultTable As New DataTable("Quotations")

        Dim column As DataColumn

        For Each row As DataRow In gridQuotationMapping.DataSource.Rows

            Dim key = String.Copy(row(0).ToString)
            column = Nothing
            If resultTable.Columns.Contains(key) Then
                Dim cnt As Integer = 1
                While column Is Nothing
                    Dim k2 = String.Format("{0}_{1}", key, cnt)
                    If resultTable.Columns.Contains(k2) Then
                        cnt += 1
                    Else
                        column = resultTable.Columns.Add(k2)
                    End If
                End While
            Else
                column = resultTable.Columns.Add(key)
            End If
        Next

        Select Case _importType
            Case "excel"
                e.Cancel = ExcelQuotationsDoWork(resultTable)
        End Select

        FilterOutRows(e, resultTable, Function(row, noHighlight) OkToRunQuotation(row, noHighlight))

        e.Result = resultTable
    End Sub

    ''' <summary>
    ''' Sales, campaign and case workers share the helper's column builder and the generic Excel
    ''' reader, passing their helper along with the table.
    ''' </summary>
    Private Sub bgSalesWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgSalesWorker.DoWork
        Dim resultTable As New DataTable("Sales")

        saleProgress.FillResultTable(resultTable)

        Select Case _importType
            Case "excel"
                e.Cancel = ExcelDoWork(resultTable, saleProgress)
        End Select

        FilterOutRows(e, resultTable, AddressOf OkToRunSale)

    End Sub

    Private Sub bgSalesWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgSalesWorker.ProgressChanged
        pbSaleProgress.Value = e.ProgressPercentage
    End Sub

    Private Sub bgQuotationsWorker_RunWorkerCompleted(ByVal sender As Object, _
                                                      ByVal e As RunWorkerCompletedEventArgs) _
        Handles bgQuotationsWorker.RunWorkerCompleted
        quotationProgress.OnCompleted(e)
    End Sub

    Private Sub bgSalesWorker_RunWorkerCompleted(ByVal sender As Object, _
                                                 ByVal e As RunWorkerCompletedEventArgs) _
        Handles bgSalesWorker.RunWorkerCompleted
        saleProgress.OnCompleted(e)
    End Sub

#End Region

#Region "Notes"

    ''' <summary>
    ''' The note count input is editable only while notes import is on.
    ''' </summary>
    Private Sub chkImportNotes_CheckedChanged(sender As Object, e As EventArgs) _
        Handles chkImportNotes.CheckedChanged
        numImportNotes.Enabled = chkImportNotes.Checked
    End Sub

#End Region

#Region "Cases"

    Private Sub cmbCaseMappingTable_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cmbCaseMappingTable.SelectedIndexChanged
        SetCaseMappingFields()
    End Sub

#End Region

#Region "Campaigns"

    Private Sub cmbCampaignMappingTable_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cmbCampaignMappingTable.SelectedIndexChanged
        SetCampaignMappingFields()
    End Sub

    Private Sub bgCampaignsWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgCampaignsWorker.RunWorkerCompleted
        campaignProgress.OnCompleted(e)
    End Sub

    Private Sub bgCasesWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgCasesWorker.RunWorkerCompleted
        caseProgress.OnCompleted(e)
    End Sub

    Private Sub bgCampaignsWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgCampaignsWorker.ProgressChanged
        pbCampaignProgress.Value = e.ProgressPercentage
    End Sub

    Private Sub bgCasesWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgCasesWorker.ProgressChanged
        pbCasesProgress.Value = e.ProgressPercentage
    End Sub

    Private Sub bgCampaignsWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgCampaignsWorker.DoWork
        Dim resultTable As New DataTable("Campaigns")

        campaignProgress.FillResultTable(resultTable)

        Select Case _importType
            Case "excel"
                e.Cancel = ExcelDoWork(resultTable, campaignProgress)
        End Select

        FilterOutRows(e, resultTable, AddressOf OkToRunCampaign)
    End Sub

    Private Sub bgCasesWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgCasesWorker.DoWork
        Dim resultTable As New DataTable("Cases")

        caseProgress.FillResultTable(resultTable)

        Select Case _importType
            Case "excel"
                e.Cancel = ExcelDoWork(resultTable, caseProgress)
        End Select

        FilterOutRows(e, resultTable, AddressOf OkToRunCase)
    End Sub

#End Region

End Class
