' Runs the background import steps of a wizard form. Each Start...Import method checks its
' progress control and launches a BackgroundWorker. That worker's DoWork handler builds an output
' DataTable with one column per mapping-grid row, fills it through the source routine chosen by
' _importType, and then uses FilterOutRows to drop rows that fail a per-entity OkToRun check. The
' RunWorkerCompleted handlers show the row count and the filled grid, then re-enable the wizard's
' Next and Back buttons. Act activities are read through late-bound COM calls, which rely on
' Option Strict Off, and COM references are released with NAR.
Option Strict Off
Option Explicit On


Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads every activity from the Act database in the folder named by txtActDbFolderName into a
    ''' new table. It returns Nothing when the Act COM component cannot be created or the database
    ''' does not open. Both paths that reach the database close and release it.
    ''' </summary>
    Private Function GetActActivities() As DataTable
        Dim result As New DataTable("Activities")
        result.Columns.Add("Regarding")
        result.Columns.Add("Details")
        result.Columns.Add("Priority")
        result.Columns.Add("Type", GetType(Int32))
        result.Columns.Add("Cleared")
        result.Columns.Add("StartDate", GetType(DateTime))
        result.Columns.Add("EndDate", GetType(DateTime))
        result.Columns.Add("ContactId")
        result.Columns.Add("Id")

        'Check that Act is loaded
        Dim oACT As Object = Nothing
        Try
            ' Creation failures are swallowed, so a missing Act component leads to the Nothing
            ' result below instead of an exception.
            oACT = CreateObject("actole.database", "")
        Catch ex As Exception

        End Try

        If oACT Is Nothing Then Return Nothing

        With oACT
            .Open(Me.txtActDbFolderName.Text)
            ' IsOpen is late-bound, so its value is converted explicitly before testing.
            If CType(.IsOpen, Boolean) Then
                Dim act As Object
                Dim strRegarding As String
                Dim strDetails As String
                Dim strPriority As String
                Dim iPriority As Integer
                Dim strType As String
                Dim strCleared As String
                Dim actDate As DateTime
                Dim duration As DateTime
                Dim contactId As String
                Dim id As String

                ' Walks the activity recordset from its first record until IsEOF, turning each
                ' record into one row.
                act = .Activity
                act.MoveFirst()
                Do While Not (CType(act.IsEOF, Boolean))
                    strRegarding = CStr(act.Data(ActActivities.AF_Regarding))
                    strDetails = CStr(act.Data(ActActivities.AF_Details))
                    iPriority = CInt(act.Data(ActActivities.AF_Priority))
                    ' Maps the numeric Act priority to text: 0 gives "High", 1 gives "Medium", and
                    ' any other value, such as 2, gives "Low".
                    strPriority = IIf(iPriority = 1, "Medium", IIf(iPriority = 0, "High", "Low"))
                    strType = CStr(act.Data(ActActivities.AF_Type))
                    strCleared = CStr(act.Data(ActActivities.AF_ClearedStatus))
                    ' The start time text goes through GetActDate, so an unparseable value becomes
                    ' DateTime.MinValue rather than raising an exception.
                    actDate = GetActDate(CStr(act.Data(ActActivities.AF_StartTime)))
                    ' The end date is the start plus the duration in minutes; a start at 09:00
                    ' with a duration of 90 gives an end at 10:30.
                    duration = actDate.AddMinutes(CDbl(act.Data(ActActivities.AF_Duration)))
                    contactId = CStr(act.Data(ActActivities.AF_FirstScheduledWith))
                    id = CStr(act.Data(ActActivities.AF_UniqueID))

                    ' The array order must match the columns added above. The type string is
                    ' converted to Int32 by its typed column, and the dates are passed as DateTime.
                    result.Rows.Add(New Object() {strRegarding, strDetails, strPriority, strType, strCleared, actDate, duration, contactId, id})

                    ' Without this advance the loop would never reach EOF.
                    act.MoveNext()
                Loop
                ' The activity object is released before the database is closed below.
                NAR(act)
            Else
                oACT.Close()
                NAR(oACT)
                Return Nothing
            End If
        End With


        oACT.Close()

        NAR(oACT)

        Return result
    End Function

    ''' <summary>
    ''' Parses Act date text first with the current culture's general rules. If that leaves
    ''' DateTime.MinValue, it tries the fixed twelve-digit pattern of year, month, day, hour and
    ''' minute in the invariant culture. If both fail, the result stays DateTime.MinValue and is
    ''' returned as is.
    ''' </summary>
    Private Function GetActDate(ByVal actDate As String) As DateTime
        Dim result As DateTime = DateTime.MinValue
        DateTime.TryParse(actDate, result)
        ' TryParse sets result to MinValue on failure, so this comparison is the failure test.
        If result = DateTime.MinValue Then
            DateTime.TryParseExact(actDate, "yyyyMMddHHmm", System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, result)
        End If
        Return result
    End Function

    Public Property ActNotesTable As DataTable
        Get
            Return _actNotes
        End Get
        Set(value As DataTable)
            _actNotes = value
        End Set
    End Property

    Public Property ActActivitiesTable As DataTable
        Get
            Return _actActivities
        End Get
        Set(value As DataTable)
            _actActivities = value
        End Set
    End Property

    Private Sub cmbAccountMappingTable_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAccountMappingTable.SelectedValueChanged
        SetAccountMappingFields()
    End Sub

    Private Sub cmbContactMappingTable_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContactMappingTable.SelectedValueChanged
        SetContactMappingFields()
    End Sub

    ''' <summary>
    ''' Refreshes the account mapping grid from the chosen table index only for the "excel" source;
    ''' the "access", "dbf" and "sql" case does nothing, and other tags fall through likewise. An
    ''' item must be selected in lvImportType, because SelectedItems(0) is read directly.
    ''' </summary>
    Private Sub SetAccountMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridAccountMapping, Me.cmbAccountMappingTable.SelectedIndex)
            Case "access", "dbf", "sql"
        End Select
    End Sub

    Private Sub SetContactMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridContactMapping, Me.cmbContactMappingTable.SelectedIndex)
            Case "access", "dbf", "sql"
        End Select
    End Sub

    ''' <summary>
    ''' Works like the account and contact versions, but handles only "excel".
    ''' </summary>
    Private Sub SetOpportunityMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridOpportunityMapping, Me.cmbOpportunityMappingTable.SelectedIndex)
        End Select
    End Sub

    Private Sub SetQuotationMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridQuotationMapping, Me.cmbQuotationMappingTable.SelectedIndex)
        End Select
    End Sub

    Private Sub SetCampaignMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridCampaignsMapping, Me.cmbCampaignMappingTable.SelectedIndex)
        End Select
    End Sub

    Private Sub SetCaseMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridCasesMapping, Me.cmbCaseMappingTable.SelectedIndex)
        End Select
    End Sub

    Private Sub SetSaleMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridSaleMapping, Me.cmbSaleMappingTable.SelectedIndex)
        End Select
    End Sub

    Private Sub SetActivityMappingFields()
        Select Case lvImportType.SelectedItems(0).Tag
            Case "excel"
                Me.SetExcelFields(Me.gridActivityMapping, Me.cmbActivityMappingTable.SelectedIndex)
        End Select
    End Sub


    ''' <summary>
    ''' Shows the account and contact table pickers and makes room for them: each label and grid
    ''' moves down 27 pixels and each grid becomes 27 pixels shorter. The _tableSelectEnabled guard
    ''' stops repeated calls from moving the controls again. DisableMappingTableSelect undoes
    ''' exactly these offsets, so the two must change together.
    ''' </summary>
    Private Sub EnableMappingTableSelect()
        If _tableSelectEnabled Then Return

        _tableSelectEnabled = True

        Label5.Visible = True
        Me.cmbAccountMappingTable.Visible = True
        Label4.Location = New Point(Label4.Left, Label4.Top + 27)
        Me.gridAccountMapping.Location = New Point(gridAccountMapping.Left, gridAccountMapping.Top + 27)
        Me.gridAccountMapping.Size = New Size(gridAccountMapping.Size.Width, gridAccountMapping.Size.Height - 27)

        Label6.Visible = True
        Me.cmbContactMappingTable.Visible = True
        Label7.Location = New Point(Label7.Left, Label7.Top + 27)
        Me.gridContactMapping.Location = New Point(gridContactMapping.Left, gridContactMapping.Top + 27)
        Me.gridContactMapping.Size = New Size(gridContactMapping.Size.Width, gridContactMapping.Size.Height - 27)
    End Sub

    ''' <summary>
    ''' Reverses EnableMappingTableSelect by hiding the pickers, moving the labels and grids back up
    ''' 27 pixels and restoring the grid heights. It does nothing if the pickers are already hidden.
    ''' </summary>
    Private Sub DisableMappingTableSelect()
        If Not _tableSelectEnabled Then Return

        _tableSelectEnabled = False

        Label5.Visible = False
        Me.cmbAccountMappingTable.Visible = False
        Label4.Location = New Point(Label4.Left, Label4.Top - 27)
        Me.gridAccountMapping.Location = New Point(gridAccountMapping.Left, gridAccountMapping.Top - 27)
        Me.gridAccountMapping.Size = New Size(gridAccountMapping.Size.Width, gridAccountMapping.Size.Height + 27)

        Label6.Visible = False
        Me.cmbContactMappingTable.Visible = False
        Label7.Location = New Point(Label7.Left, Label7.Top - 27)
        Me.gridContactMapping.Location = New Point(gridContactMapping.Left, gridContactMapping.Top - 27)
        Me.gridContactMapping.Size = New Size(gridContactMapping.Size.Width, gridContactMapping.Size.Height + 27)
    End Sub

    ''' <summary>
    ''' Releases a COM reference and ignores any exception, such as the one thrown for a non-COM
    ''' object. Because o is passed ByVal, setting it to Nothing clears only the parameter; the
    ''' caller's variable still refers to the released object.
    ''' </summary>
    Protected Shared Sub NAR(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables both wizard navigation buttons together.
    ''' </summary>
    Private Sub EnableWizard(ByVal b As Boolean)
        wizard1.NextEnabled = b
        wizard1.BackEnabled = b
    End Sub

    ''' <summary>
    ''' A sale row passes when columns 0 and 1 are filled and at least one of columns 4, 5 or 6 is
    ''' filled. For example, filled columns 0, 1 and 5 pass, while filled columns 0, 1 and 3 fail.
    ''' noHighlight is handed unchanged to each IsNonEmpty call.
    ''' </summary>
    Public Shared Function OkToRunSale(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        'Clarify requirement => MasterAccount, Subscriber, Total contract value
        If Not (row.IsNonEmpty(0, noHighlight) AndAlso
                row.IsNonEmpty(1, noHighlight) AndAlso
                (row.IsNonEmpty(4, noHighlight) OrElse
                 row.IsNonEmpty(5, noHighlight) OrElse
                 row.IsNonEmpty(6, noHighlight))) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Applies the same test as OkToRunSale: columns 0 and 1, plus any one of columns 4, 5 or 6.
    ''' </summary>
    Public Shared Function OkToRunQuotation(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        If Not (row.IsNonEmpty(0, noHighlight) AndAlso
                row.IsNonEmpty(1, noHighlight) AndAlso
                (row.IsNonEmpty(4, noHighlight) OrElse
                 row.IsNonEmpty(5, noHighlight) OrElse
                 row.IsNonEmpty(6, noHighlight))) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' An opportunity row needs only column 0.
    ''' </summary>
    Public Shared Function OkToRunOpportunity(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        Return row.IsNonEmpty(0, noHighlight)
    End Function

    ''' <summary>
    ''' An activity row needs columns 0 and 1 plus any one of columns 2, 4 or 5; column 3 alone does
    ''' not meet the third condition.
    ''' </summary>
    Public Shared Function OkToRunActivity(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        If Not (row.IsNonEmpty(0, noHighlight) AndAlso
                row.IsNonEmpty(1, noHighlight) AndAlso
                (row.IsNonEmpty(2, noHighlight) OrElse
                 row.IsNonEmpty(4, noHighlight) OrElse
                 row.IsNonEmpty(5, noHighlight))) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A contact row passes when column 2 or column 3 is filled; no other column is checked.
    ''' </summary>
    Public Shared Function OkToRunContact(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        'Clarify minimum requirement -> Individual (non-closely held) "Company required
        'Clarify minimum requirement -> Account (closely held) "Email required
        If Not (row.IsNonEmpty(2, noHighlight) OrElse
                row.IsNonEmpty(3, noHighlight)) Then
            Return False
        End If

        Return True
    End Function

    Public Shared Function OkToRunAccount(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        'Clarify minimum requirement => Company
        Return row.IsNonEmpty(0, noHighlight)
    End Function

    Public Shared Function OkToRunCampaign(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        'Clarify minimum requirement => Name
        Return row.IsNonEmpty(0, noHighlight)
    End Function

    Public Shared Function OkToRunCase(ByVal row As IRowAnalyzer, ByVal noHighlight As Boolean) As Boolean
        'Clarify minimum requirement => IncidentNo
        Return row.IsNonEmpty(0, noHighlight)
    End Function

    ''' <summary>
    ''' Starts the account worker only when the progress control accepts the OkToRunAccounts result.
    ''' It passes the chosen unique field index as ExternalColumnID, so FilterOutRows can keep rows
    ''' that already carry an external id. Returns True when the worker was started.
    ''' </summary>
    Private Function StartAccountImport() As Boolean
        If accountProgress.OkToRun(accountProgress.OkToRunAccounts()) Then
            Dim arg As New RunWorkerArg
            arg.ExternalColumnID = Me.accountProgress.SelectedUniqueFieldIndex
            Me.bgAccountsWorker.RunWorkerAsync(arg)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' No argument is passed, so the worker receives Nothing as e.Argument. When the check fails,
    ''' the function ends without a Return and yields the default False.
    ''' </summary>
    Private Function StartOpportunityImport() As Boolean
        If oppProgress.OkToRun(oppProgress.OkToRunOpportunities()) Then
            Me.bgOpportunitiesWorker.RunWorkerAsync()
            Return True
        End If
    End Function

    Private Function StartQuotationImport() As Boolean
        If quotationProgress.OkToRun(quotationProgress.OkToRunQuotations()) Then
            Me.bgQuotationsWorker.RunWorkerAsync()
            Return True
        End If
    End Function


    ''' <summary>
    ''' Besides the unique field index, the sale run's argument also carries UniqueConstraintId.
    ''' </summary>
    Private Function StartSaleImport() As Boolean
        If saleProgress.OkToRun(saleProgress.OkToRunSales()) Then
            Dim arg As New RunWorkerArg
            arg.ExternalColumnID = Me.saleProgress.SelectedUniqueFieldIndex
            arg.UniqueConstraintID = Me.saleProgress.UniqueConstraintId
            Me.bgSalesWorker.RunWorkerAsync(arg)
            Return True
        End If
    End Function

    Private Function StartContactImport() As Boolean
        If contactProgress.OkToRun(contactProgress.OkToRunContacts()) Then
            Dim arg As New RunWorkerArg
            arg.ExternalColumnID = Me.contactProgress.SelectedUniqueFieldIndex
            Me.bgContactsWorker.RunWorkerAsync(arg)
            Return True
        End If
    End Function


    ''' <summary>
    ''' Builds one output column per mapping row, named from that row's first cell, then fills the
    ''' table from the source chosen by _importType. The fill routine's return value becomes
    ''' e.Cancel. FilterOutRows then removes account rows that fail OkToRunAccount and stores the
    ''' table as the result.
    ''' </summary>
    Private Sub bgAccountsWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgAccountsWorker.DoWork
        Dim result As New DataTable("Accounts")
        For Each mappingRow As DataRow In gridAccountMapping.DataSource.Rows
            Dim requestedColumnName = String.Copy(mappingRow(0).ToString)
            Dim outColumn As DataColumn = Nothing
            ' Duplicate names get a numeric suffix: mapping names "Name", "Name", "Name" produce
            ' columns "Name", "Name_1" and "Name_2". The second finds "Name_1" free at idx 1, and
            ' the third skips it and takes "Name_2".
            If result.Columns.Contains(requestedColumnName) Then
                Dim idx = 1
                While outColumn Is Nothing
                    Dim suggestedColumnName = String.Format("{0}_{1}", requestedColumnName, idx)
                    If Not result.Columns.Contains(suggestedColumnName) Then
                        outColumn = result.Columns.Add(suggestedColumnName)
                    End If
                    idx += 1
                End While
            Else
                outColumn = result.Columns.Add(requestedColumnName)
            End If
        Next

        ' Any other _importType leaves the table with columns but no rows, because nothing in this
        ' method adds rows.
        Select Case _importType
            Case "outlook"
                e.Cancel = OutlookAccountsDoWork(result)
            Case "excel"
                e.Cancel = ExcelAccountsDoWork(result)
            Case "act2004"
                e.Cancel = Act2004AccountsDoWork(result)
        End Select
        FilterOutRows(e, result, AddressOf OkToRunAccount)
    End Sub


    ''' <summary>
    ''' Treats a DBNull cell or an empty string as empty; any other value, including zero or a
    ''' string of spaces, counts as filled.
    ''' </summary>
    Private Shared Function IsEmpty(ByVal row As DataRow, ByVal idx As Integer) As Boolean
        If row.IsNull(idx) Then Return True
        Dim obj = row(idx)
        If TypeOf obj Is String AndAlso String.IsNullOrEmpty(CStr(row(idx))) Then Return True
        Return False
    End Function

    Private Sub bgAccountsWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgAccountsWorker.ProgressChanged
        pbAccountsProgress.Value = e.ProgressPercentage
    End Sub

    Private Sub bgAccountsWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgAccountsWorker.RunWorkerCompleted
        ' When DoWork set e.Cancel, reading e.Result throws InvalidOperationException, so results
        ' are only shown for runs that were not cancelled; a failed run shows its error instead.
        If e.Error IsNot Nothing Then
            Me.lblAccountsResult.Text = e.Error.Message
        ElseIf Not e.Cancelled Then
            Dim res = CType(e.Result, DataTable)
            Me.lblAccountsResult.Text = "Found " & res.Rows.Count.ToString & " accounts."
            If res.Rows.Count > 0 Then
                Me.gridAccountsResult.DataSource = res
                Me.gridAccountsResult.RetrieveStructure()
                Me.gridAccountsResult.Visible = True
            End If
        End If
        ' Navigation is re-enabled whatever the outcome, including errors and cancellation.
        Me.wizard1.NextEnabled = True
        Me.wizard1.BackEnabled = True
    End Sub

    ''' <summary>
    ''' Follows the same steps as the account worker, but checks rows with OkToRunContact and adds
    ''' an extra column for the Act 2004 source.
    ''' </summary>
    Private Sub bgContactsWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgContactsWorker.DoWork
        Dim result As New DataTable("Contacts")
        For Each mappingRow As DataRow In gridContactMapping.DataSource.Rows
            Dim outColumn As DataColumn = Nothing
            Dim requestedColumnName = String.Copy(mappingRow(0).ToString)
            If result.Columns.Contains(requestedColumnName) Then
                Dim idx = 1
                While outColumn Is Nothing
                    Dim suggestedColumnName = String.Format("{0}_{1}", requestedColumnName, idx)
                    If Not result.Columns.Contains(suggestedColumnName) Then
                        outColumn = result.Columns.Add(suggestedColumnName)
                    End If
                    idx += 1
                End While
            Else
                outColumn = result.Columns.Add(requestedColumnName)
            End If
        Next

        Select Case _importType
            Case "outlook"
                e.Cancel = OutlookContactsDoWork(result)
            Case "excel"
                e.Cancel = ExcelContactsDoWork(result)
            Case "act2004"
                ' "Id" is appended after all mapped columns and before the Act fill routine runs,
                ' so it is the table's last column.
                Dim col As DataColumn
                col = result.Columns.Add("Id")
                e.Cancel = Act2004ContactsDoWork(result)
        End Select
        FilterOutRows(e, result, AddressOf OkToRunContact)
    End Sub

    ''' <summary>
    ''' Unwraps the worker argument, filters the table with it, and always stores the table in
    ''' e.Result, even when DoWork set e.Cancel.
    ''' </summary>
    Private Shared Sub FilterOutRows(ByVal e As System.ComponentModel.DoWorkEventArgs, ByVal resultTable As DataTable, ByVal checkOk As DoCheckDelegate)
        Dim workerArg As RunWorkerArg
        If TypeOf e.Argument Is RunWorkerArg Then
            workerArg = CType(e.Argument, RunWorkerArg)
        Else
            workerArg = Nothing
            workerArg.ExternalColumnID = Nothing
        End If
        FilterOutRows(workerArg, resultTable, checkOk)
        e.Result = resultTable
    End Sub

    ''' <summary>
    ''' A negative ExternalColumnID turns filtering off entirely. A missing value counts as 0, so
    ''' filtering still runs and every row is checked. Otherwise a row whose external id column is
    ''' filled is kept without further checks, and any other row is kept only if checkOk accepts it.
    ''' With ExternalColumnID 2, a row with column 2 filled stays even if its required columns are
    ''' empty.
    ''' </summary>
    Private Shared Sub FilterOutRows(ByVal arg As RunWorkerArg, ByVal resultTable As DataTable, ByVal checkOk As DoCheckDelegate)
        If Not (arg.ExternalColumnID.GetValueOrDefault(0) < 0) Then
            'Remove the rows that are not "OkToRun"
            Dim removedRows = New System.Collections.Generic.List(Of System.Data.DataRow)()
            ' Rows are collected first and removed after the loop, because removing from Rows
            ' while enumerating it would invalidate the enumerator.
            For Each row As DataRow In resultTable.Rows
                Dim rowAnalyzer = New DataRowAnalyzer(row)
                If Not arg.ExternalColumnID.HasValue OrElse Not rowAnalyzer.IsNonEmpty(arg.ExternalColumnID.Value, True) Then
                    ' The check always runs with noHighlight set to True.
                    If Not checkOk(rowAnalyzer, True) Then
                        removedRows.Add(row)
                    End If
                End If
            Next
            For Each row As DataRow In removedRows
                resultTable.Rows.Remove(row)
            Next
        End If
    End Sub

    Private Sub bgContactsWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgContactsWorker.ProgressChanged
        Me.pbContactsProgress.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Works like the accounts handler, but after building the grid's columns it hides any column
    ''' named "id", such as the one the Act import adds.
    ''' </summary>
    Private Sub bgContactsWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgContactsWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Me.lblContactsResult.Text = e.Error.Message
        ElseIf Not e.Cancelled Then
            Dim res = CType(e.Result, DataTable)
            Me.lblContactsResult.Text = "Found " & res.Rows.Count.ToString & " contacts."
            If res.Rows.Count > 0 Then
                Me.gridContactsResult.DataSource = res
                Me.gridContactsResult.RetrieveStructure()
                Dim idColumn = Me.gridContactsResult.CurrentTable.Columns("id")
                If idColumn IsNot Nothing Then
                    idColumn.Visible = False
                End If
                Me.gridContactsResult.Visible = True
            End If
        End If
        Me.wizard1.NextEnabled = True
        Me.wizard1.BackEnabled = True
    End Sub

    ''' <summary>
    ''' Sends an F4 keystroke, the standard Windows key for opening a drop-down list, whenever a
    ''' cell in the account or contact mapping grid starts editing.
    ''' </summary>
    Private Sub gridMapping_EditingCell(sender As Object, e As Janus.Windows.GridEX.EditingCellEventArgs) Handles gridAccountMapping.EditingCell, gridContactMapping.EditingCell
        System.Windows.Forms.SendKeys.Send("{F4}")
    End Sub

    ''' <summary>
    ''' Saves user settings and disposes the Act helper. Any exception is shown through
    ''' GCF.LogService.ShowEx instead of escaping the event.
    ''' </summary>
    Private Sub wizard1_Finish(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizard1.Finish
        Try
            My.Settings.Save()

            If Me.actHelper IsNot Nothing Then
                Me.actHelper.Dispose()
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling disposes the Act helper but does not save settings.
    ''' </summary>
    Private Sub wizard1_Cancel(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wizard1.Cancel
        Try
            If Me.actHelper IsNot Nothing Then
                Me.actHelper.Dispose()
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the opportunity mapping grid when a different table is picked.
    ''' </summary>
    Private Sub cmbOpportunityMappingTable_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOpportunityMappingTable.SelectedValueChanged
        SetOpportunityMappingFields()
    End Sub
End Class
