' Runs the import wizard's page flow: the page-switch handler uses the selected import type's Tag
' to choose the source page that follows, checks each mapping page, fills owner and creator ids
' into result tables, and starts the background import when a progress page is entered. OnLoad
' builds one ProgressHelper per record kind, binding its progress bar, grids, combos, worker and
' check delegate. The Get...ImportData methods later read their data from these helpers. OnLoad
' must therefore run before any page switch or data request, because the helpers do not exist
' until then.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services

Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data
Imports System.Data.SqlClient

Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraEditors

Imports WellaBex.CommonData.MetaData

Partial Public Class ImportForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The components field is cleared before InitializeComponent and created afterwards only if
	''' the designer left it empty, so later code always finds a container.
	''' </summary>
	Public Sub New()
		Me.components = Nothing
		' Set before InitializeComponent, so any handler the designer code triggers already sees
		' table selection as enabled.
		_tableSelectEnabled = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
           ' Each RemoveAt(2) shifts the later items down, so the four calls remove the items
           ' originally at positions 2, 3, 4 and 5. The designer list must therefore hold at least
           ' six items.
           lvImportType.Items.RemoveAt(2)
           lvImportType.Items.RemoveAt(2)
           lvImportType.Items.RemoveAt(2)
           lvImportType.Items.RemoveAt(2)
           If Me.components Is Nothing Then
			Me.components = New System.ComponentModel.Container()
		End If
	End Sub
	Public Function GetAccountImportData() As BusinessLayer.Services.Importing.BulkImportData
		Return accountProgress.ImportData
	End Function
       Public Function GetContactImportData() As BusinessLayer.Services.Importing.BulkImportData
           ' When a key field was chosen, it is also copied into ContactKeyField. With no key
           ' field, ContactKeyField stays as ImportData returned it.
           Dim result As BusinessLayer.Services.Importing.BulkImportData = contactProgress.ImportData
           If result.KeyField IsNot Nothing Then
               result.ContactKeyField = result.KeyField
           End If
           Return result
       End Function
       Public Function GetSaleImportData() As BusinessLayer.Services.Importing.BulkImportData
           Return saleProgress.ImportData
       End Function
       Public Function GetCampaignImportData() As BusinessLayer.Services.Importing.BulkImportData
           Return campaignProgress.ImportData
       End Function
       Public Function GetCaseImportData() As BusinessLayer.Services.Importing.BulkImportData
           Return caseProgress.ImportData
       End Function
       Private Sub lvExportType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvImportType.SelectedIndexChanged
           ' Only the first selected item's tooltip is shown. Clearing the selection leaves the
           ' previous description in place.
           If lvImportType.SelectedItems.Count > 0 Then
               Me.lblDescription.Text = lvImportType.SelectedItems(0).ToolTipText
           End If
       End Sub
	Private ReadOnly Property AllProgressHelpers() As IEnumerable(Of ProgressHelper)
		Get
               ' The array bound 5 gives six helpers. The campaign and case helpers are not part
               ' of this sequence.
               Return New ProgressHelper(5) {accountProgress, _
               contactProgress, _
               activityProgress, _
               oppProgress, _
               quotationProgress, _
               saleProgress}
		End Get
	End Property

       Private WithEvents OpenFileDialogExcel As System.Windows.Forms.OpenFileDialog
       Protected Overrides Sub OnLoad(ByVal e As EventArgs)
		MyBase.OnLoad(e)
           ' Close is only requested here; the rest of OnLoad still runs, so the helpers are built
           ' even without the import permission.
           If Not BusinessLayer.Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA) Then
               Close()
           End If
           If Not BusinessLayer.Campaigns.Supported Then
               Me.chkImportCampaigns.Visible = False
           End If
           If Not BusinessLayer.Cases.Supported Then
               Me.chkImportCases.Visible = False
           End If
           WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
		' Fmt is the format for the result label, so a count of 42 gives "Found 42 accounts" and 0
		' gives "Found 0 accounts". Only the account, contact and sale helpers get a unique-key
		' combo, and only the sale helper also gets a constraint combo.
		accountProgress = New ProgressHelper() With {.PB = pbAccountsProgress, .lblResult = lblAccountsResult, .gridResult = gridAccountsResult, .gridMapping = gridAccountMapping, .Fmt = "Found {0:##0} accounts", .idCombo = cmbAccountUniqueKey, .cmbTable = cmbAccountMappingTable, .bgWorker = bgAccountsWorker, .Check = AddressOf Me.OkToRunAccount}
		contactProgress = New ProgressHelper() With {.PB = pbContactsProgress, .lblResult = lblContactsResult, .gridResult = gridContactsResult, .gridMapping = gridContactMapping, .Fmt = "Found {0:##0} contacts", .idCombo = cmbContactUniqueKey, .cmbTable = cmbContactMappingTable, .bgWorker = bgContactsWorker, .Check = AddressOf Me.OkToRunContact}
		oppProgress = New ProgressHelper() With {.PB = pbOpportunitiesProgress, .lblResult = lblOpportunitiesResult, .gridResult = gridOpportunitiesResult, .gridMapping = gridOpportunityMapping, .Fmt = "Found {0:##0} opportunities", .cmbTable = cmbOpportunityMappingTable, .bgWorker = bgOpportunitiesWorker, .Check = AddressOf Me.OkToRunOpportunity}
		activityProgress = New ProgressHelper() With {.PB = pbActivitiesProgress, .lblResult = lblActivitiesResult, .gridResult = gridActivitiesResult, .gridMapping = gridActivityMapping, .Fmt = "Found {0:##0} activities", .cmbTable = cmbActivityMappingTable, .bgWorker = bgActivitiesWorker, .Check = AddressOf Me.OkToRunActivity}
           quotationProgress = New ProgressHelper() With {.PB = pbQuotationProgress, .lblResult = lblQuotationsResult, .gridResult = gridQuotationsResult, .gridMapping = gridQuotationMapping, .Fmt = "Found {0:##0} quotations", .cmbTable = cmbQuotationMappingTable, .bgWorker = bgQuotationsWorker, .Check = AddressOf Me.OkToRunQuotation}
           saleProgress = New ProgressHelper() With {.PB = pbSaleProgress, .lblResult = lblSalesResult, .gridResult = gridSalesResult, .gridMapping = gridSaleMapping, .Fmt = "Found {0:##0} sales", .idCombo = cmbSaleUniqueKey, .constraintCombo = cmbSaleUniqueConstraint, .cmbTable = cmbSaleMappingTable, .bgWorker = bgSalesWorker, .Check = AddressOf Me.OkToRunSale}
           campaignProgress = New ProgressHelper() With {.PB = pbCampaignProgress, .lblResult = lblCampaignsResult, .gridResult = gridCampaignResult, .gridMapping = gridCampaignsMapping, .Fmt = "Found {0:##0} campaigns", .cmbTable = cmbCampaignMappingTable, .bgWorker = bgCampaignsWorker, .Check = AddressOf Me.OkToRunCampaign}
           caseProgress = New ProgressHelper() With {.PB = pbCasesProgress, .lblResult = lblCasesResult, .gridResult = gridCasesResult, .gridMapping = gridCasesMapping, .Fmt = "Found {0:##0} cases", .cmbTable = cmbCaseMappingTable, .bgWorker = bgCasesWorker, .Check = AddressOf Me.OkToRunCase}
		' All eight helpers share the form's EnableWizard callback, so any of them can toggle the
		' wizard's navigation.
		accountProgress.EnableWizard = AddressOf Me.EnableWizard
		contactProgress.EnableWizard = AddressOf Me.EnableWizard
		oppProgress.EnableWizard = AddressOf Me.EnableWizard
           activityProgress.EnableWizard = AddressOf Me.EnableWizard
           quotationProgress.EnableWizard = AddressOf Me.EnableWizard
           saleProgress.EnableWizard = AddressOf Me.EnableWizard
           campaignProgress.EnableWizard = AddressOf Me.EnableWizard
           caseProgress.EnableWizard = AddressOf Me.EnableWizard
		' Runs last, because it depends on the helpers created above.
		EnableUniqueFieldCombos()
	End Sub

	Public ReadOnly Property ImportType() As String
		Get
			Return _importType
		End Get
	End Property

	Private Sub wizard1_BeforeSwitchPages(ByVal sender As Object, ByVal e As Wizard.BeforeSwitchPagesEventArgs) Handles wizard1.BeforeSwitchPages
		Try
			' With no import type selected, every page switch is blocked, and no later check runs.
			If lvImportType.SelectedItems.Count = 0 Then
				e.Cancel = True
				Return
			End If
			' This branch is taken when the target index is below the current one. For example,
			' old 5 and new 4 give 1, which is greater than 0. It redirects to the page that
			' logically precedes the current one, not to the next index.
			Dim forward As Boolean = e.OldIndex - e.NewIndex > 0
			Dim wizardPage As WizardPage = wizard1.Pages(e.OldIndex)
			If forward Then
				Select Case wizardPage.Name
					Case accountMappingPage.Name
						' Leaving the account mapping page toward a lower index returns to the
						' source page for the chosen type. Both Act tags share actPage, Outlook
						' has no source page and goes to startPage, and an unknown tag keeps the
						' requested index.
						Select Case CStr(lvImportType.SelectedItems(0).Tag)
							Case "outlook"
								e.NewIndex = wizard1.Pages.IndexOf(startPage)
							Case "excel"
                                   e.NewIndex = wizard1.Pages.IndexOf(excelPage)
							Case "act2000"
								e.NewIndex = wizard1.Pages.IndexOf(actPage)
							Case "act2004"
								e.NewIndex = wizard1.Pages.IndexOf(actPage)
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
					' Every source page returns to startPage. The SQL file and server pages first
					' return to sqlSelectPage.
					Case excelPage.Name
						e.NewIndex = wizard1.Pages.IndexOf(startPage)
					Case actPage.Name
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
				Select Case wizardPage.Name
					Case startPage.Name
						' This is the only place the import type is stored, when leaving startPage
						' toward a higher index. ImportType reads it.
						_importType = CStr(lvImportType.SelectedItems(0).Tag)
						Select Case _importType
							Case "outlook"
								' Outlook's presence is tested by its COM ProgID registration.
								' When it is missing, the handler returns before the
								' noCancelWizardPageChange override, so that override cannot undo
								' this cancel.
								If Type.GetTypeFromProgID("Outlook.Application") Is Nothing Then
									WellaBex.Application.WellaBexApp.Show("Outlook application not found.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
									e.Cancel = True
									Return
								End If
								' NewIndex is set even when the mapping fails. Cancel keeps the
								' wizard on startPage in that case.
								e.Cancel = Not OutlookMapping()
								e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)
							Case "excel"
								e.NewIndex = wizard1.Pages.IndexOf(excelPage)
							Case "act2004"
								' The helper is created once and reused. Unregister then Register
								' is repeated on every pass through this page.
								If actHelper Is Nothing Then
									actHelper = New Act6Helper()
								End If
								Try
									actHelper.Unregister()
									actHelper.Register()
									e.NewIndex = wizard1.Pages.IndexOf(actPage)
								Catch ex As Exception
                                       ' On failure, NewIndex is not redirected to actPage. The
                                       ' helper is disposed, with dispose errors ignored, and
                                       ' reset to Nothing, so the next attempt starts from a new
                                       ' instance.
                                       GCF.LogService.LogWarningOnce(ex.ToString())

                                       WellaBex.Application.WellaBexApp.Show(Me, "Act6 cannot be registered or unregistered. Make sure you're running this program with administrative rights", MessageBoxButtons.OK, MessageBoxIcon.Error)
									If actHelper IsNot Nothing Then
										Try
											actHelper.Dispose()
										Catch
										End Try
										actHelper = Nothing
									End If
								End Try
							Case "access"
								e.NewIndex = wizard1.Pages.IndexOf(accessPage)
							Case "dbf"
								e.NewIndex = wizard1.Pages.IndexOf(dbfPage)
							Case "sql"
								e.NewIndex = wizard1.Pages.IndexOf(sqlSelectPage)
							' Any other tag, including "act2000", cancels the move from startPage.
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
                           ' ExcelMapping runs before the table check. The wizard moves to the
                           ' account mapping page only when GetExcelTables succeeds.
                           ExcelMapping()

                           e.Cancel = Not GetExcelTables()
                           If Not e.Cancel Then
                               e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)
                           End If
                       Case actPage.Name
                           ' As with Outlook, NewIndex is set unconditionally, and a failed
                           ' mapping cancels the move.
                           e.Cancel = Not Act2004Mapping()
                           e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)
                       Case accessPage.Name
                           e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)
                       Case dbfPage.Name
                           e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)
                       Case sqlFilePage.Name
                           e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)
                       Case sqlServerPage.Name
                           e.NewIndex = wizard1.Pages.IndexOf(accountMappingPage)

					Case accountMappingPage.Name
						' Validation runs only when the table combo holds an entry other than the
						' first. Unlike the other mapping pages, the account page validates
						' without checking AnySelected.
						If cmbAccountMappingTable.SelectedIndex > 0 Then
							If Not accountProgress.OkToRunAccounts() Then
								e.Cancel = True
							End If
						End If
					Case contactMappingPage.Name
						If cmbContactMappingTable.SelectedIndex > 0 Then
							If contactProgress.AnySelected AndAlso Not contactProgress.OkToRunContacts() Then
								e.Cancel = True
							End If
						End If
					Case opportunityMappingPage.Name
						If cmbOpportunityMappingTable.SelectedIndex > 0 Then
							If oppProgress.AnySelected AndAlso Not oppProgress.OkToRunOpportunities() Then
								e.Cancel = True
							End If
						End If
					Case activityMappingPage.Name
						If cmbActivityMappingTable.SelectedIndex > 0 Then
                               ' Activities are validated only when chkActActivities is checked, a
                               ' field is selected and the check fails.
                               If chkActActivities.Checked AndAlso activityProgress.AnySelected AndAlso Not activityProgress.OkToRunActivities() Then
                                   e.Cancel = True
                               End If
						End If
					Case quotationMappingPage.Name
						If cmbQuotationMappingTable.SelectedIndex > 0 Then
							If quotationProgress.AnySelected AndAlso Not quotationProgress.OkToRunQuotations() Then
								e.Cancel = True
							End If
						End If
                       Case salesMappingPage.Name
						If cmbSaleMappingTable.SelectedIndex > 0 Then
                               If saleProgress.AnySelected AndAlso Not saleProgress.OkToRunSales() Then
                                   e.Cancel = True
                               End If
						End If
                       Case campaignMappingPage.Name
                           If cmbCampaignMappingTable.SelectedIndex > 0 Then
                               ' Campaign and case helpers use the generic IsOkToRun check rather
                               ' than a kind-specific one.
                               If campaignProgress.AnySelected AndAlso Not campaignProgress.IsOkToRun() Then
                                   e.Cancel = True
                               End If
                           End If
                       Case caseMappingPage.Name
                           If cmbCaseMappingTable.SelectedIndex > 0 Then
                               If caseProgress.AnySelected AndAlso Not caseProgress.IsOkToRun() Then
                                   e.Cancel = True
                               End If
                           End If
                       Case accountProgressPage.Name
                           ' With ConnectionManager.IsSingle, GoTo skips owner resolution and
                           ' jumps straight to starting the import. The activity page below has no
                           ' such skip.
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridAccountsResult.DataSource, DataTable)
                           ' The grid's DataSource is cast to DataTable. If it is not one, CType
                           ' throws and the handler's Catch reports the error.
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case campaignProgressPage.Name
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridCampaignResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case caseProgressPage.Name
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridCasesResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case contactProgressPage.Name
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridContactsResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case quotationProgressPage.Name
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridQuotationsResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case salesProgressPage.Name
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridSalesResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case opportunityProgressPage.Name
                           If ConnectionManager.IsSingle Then GoTo exit_func
                           Dim results As DataTable = CType(Me.gridOpportunitiesResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                       Case activityProgressPage.Name
                           Dim results As DataTable = CType(Me.gridActivitiesResult.DataSource, DataTable)
                           If Not FillOwners(results) Then
                               e.Cancel = True
                           End If
                   End Select

' Reached both by normal flow and by the GoTo jumps. The import for the destination page starts
' only if no check above cancelled the switch.
exit_func:

				If Not e.Cancel Then
					Select Case wizard1.Pages(e.NewIndex).Name
                           Case accountProgressPage.Name
                               StartAccountImport()
                           Case contactProgressPage.Name
                               StartContactImport()
                           Case quotationProgressPage.Name
                               StartQuotationImport()
                           Case opportunityProgressPage.Name
                               StartOpportunityImport()
                           Case activityProgressPage.Name
							' Activities run the worker directly after OkToRun accepts the result
							' of OkToRunActivities, while most other kinds go through their
							' Start...Import methods.
							If activityProgress.OkToRun(activityProgress.OkToRunActivities()) Then
								bgActivitiesWorker.RunWorkerAsync()
							End If
						Case salesProgressPage.Name
                               StartSaleImport()
                           Case campaignProgressPage.Name
                               If campaignProgress.IsOkToRun() Then
                                   campaignProgress.bgWorker.RunWorkerAsync()
                               End If
						Case caseProgressPage.Name
                               If caseProgress.IsOkToRun() Then
                                   caseProgress.bgWorker.RunWorkerAsync()
                               End If
					End Select
				End If
			End If
			' While noCancelWizardPageChange is positive, any cancel set above is reversed, except
			' the no-selection and missing-Outlook cases, which return earlier.
			If e.Cancel AndAlso noCancelWizardPageChange > 0 Then
				e.Cancel = False
			End If
		Catch ex As Exception
			' Exceptions are shown to the user, and e.Cancel keeps whatever value it had when the
			' exception occurred.
			WellaBexApp.ShowEx(ex)
		End Try
	End Sub

	' this sub's purpose is to, given a table of data with "Owner" and "Created by" columns, check if there is
	' a corresponding "OwnerID" and "CreatorID" column. If so, take the first one, search for a user in the system
	' that has the current user and user email set to the owner field. If such a user does not exist, abort the import.
	' if such a user is found, put the user's ownerid in the OwnerID column, and repeat the operation for the "created by" column

	Private Function FillOwners(ByVal dt As DataTable, ByVal ownerFieldName As String, ByVal ownerFieldId As String) As Boolean
		' A table without the name column is left unchanged and counts as success. The id column
		' is added as Guid only when missing.
		If dt.Columns.Contains(ownerFieldName) Then
			If Not dt.Columns.Contains(ownerFieldId) Then dt.Columns.Add(New DataColumn(ownerFieldId, GetType(Guid)))
			' Caches resolved names, ignoring case under the current culture, so each distinct
			' name calls FindUser at most once per column.
			Dim d As New Dictionary(Of String, Guid)(StringComparer.CurrentCultureIgnoreCase)
			For Each dr As DataRow In dt.Rows
				Dim newUserName As String = UIUtils.GetStr(dr, ownerFieldName, 32)
				If Not String.IsNullOrEmpty(newUserName) Then
					If Not d.ContainsKey(newUserName) Then
						Dim u As User = User.FindUser(newUserName)
						If u Is Nothing Then
							' The first name that cannot be resolved stops the fill. Rows
							' processed before it keep their new ids, and the rest keep their old
							' values.
							WellaBexApp.Show(Me, String.Format("User with name '{0}' cannot be identified, please correct results", newUserName), MessageBoxButtons.OK, MessageBoxIcon.Information)
							Return False
						Else
							' The user is cached under the looked-up text, user name, email (when
							' present) and full name, so later rows naming the same user another
							' way skip FindUser. For example, if row 1 holds "admin" and the
							' user's full name is "System Administrator", a later "SYSTEM
							' ADMINISTRATOR" is found in the cache.
							d(newUserName) = u.UserId
							d(u.UserName) = u.UserId
							If Not String.IsNullOrEmpty(u.Email) Then d(u.Email) = u.UserId
							d(u.FullName) = u.UserId
						End If
					End If
					dr(ownerFieldId) = d(newUserName)
				Else
					' Rows with an empty or missing owner get DBNull rather than an id.
					dr(ownerFieldId) = DBNull.Value
				End If
			Next
		End If
		Return True
	End Function

	Private Function FillOwners(ByVal dt As DataTable) As Boolean
		' A grid with no table bound has nothing to resolve, so this counts as success.
		If dt Is Nothing Then Return True
		If Not FillOwners(dt, "Owner", "OwnerID") Then Return False
		' Creator names are resolved only after every owner name was found. A failed owner lookup
		' stops before the creator column is touched.
		If Not FillOwners(dt, "Created by", "CreatorID") Then Return False
		Return True
	End Function
End Class
