' Runs the data import for the main form. ImportWizard checks the import permission and clears
' GlobalCache. It then shows ImportForm and hands its tables and options to saveResultsWorker as
' one object array, while a wait dialog stays up. The completion handler, which is shared with
' saveLeadsResultsWorker, closes the wait dialog and shows any exception. It then shows a per-type
' summary, plus a log viewer if problems occurred, and reloads the form completely.
' ImportRowWithError checks and converts one row's custom-field values into IExtendedField
' entries. The other shared helpers read owner and creator ids, find or create named objects and
' characteristics, and bring id lists and table columns into line.
Imports System.Text
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.Core
Imports System.Globalization
Imports DevExpress.XtraScheduler
Imports WellaBex.WinControls.DevExpress
Imports System.Reflection
Imports WellaBex.CommonData
Imports WellaBex.DAL

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    Private Sub ImportWizard()

        ' Without the import permission the method returns silently, with no message to the user.
        If Not Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA) Then
            Return
        End If

        'we will clear the cache to avoid conflicts of ids ..
        GlobalCache.ClearCache()

        Using frm As New ImportForm()

            ' Any result other than OK, such as Cancel or closing the dialog, ends here and no
            ' worker is started.
            If frm.ShowDialog(ParentForm) <> DialogResult.OK Then
                Return
            End If

            ' actImport is True only when ImportType equals "act2004"; every other import type
            ' passes False to the worker.
            Dim actImport As Boolean = (frm.ImportType = "act2004")

            ' The worker gets twelve items in a fixed order, and whatever reads e.Argument must
            ' index them by position. Adding, removing or reordering an entry here needs a
            ' matching change on that side.
            Me.saveResultsWorker.RunWorkerAsync(New Object() {frm.GetAccountImportData(), frm.GetContactImportData(), actImport, frm.ActNotesTable, frm.ActActivitiesTable, frm.gridOpportunitiesResult.DataSource, frm.gridActivitiesResult.DataSource, frm.chkOverwriteExistingRecords.Checked, frm.gridQuotationsResult.DataSource, frm.GetSaleImportData(), frm.GetCampaignImportData(), frm.GetCaseImportData()})

            ' The wait dialog is created after the worker has started and is kept in
            ' currentWaitDialog while shown. The field is cleared again once DoShowDialogWait
            ' returns.
            currentWaitDialog = ActionHelper.GetShowDialogWait("Importing...", Me, -1)
            ActionHelper.DoShowDialogWait(currentWaitDialog)
            currentWaitDialog = Nothing

        End Using

    End Sub

    ''' <summary>
    ''' The progress hints pass -1 together with a count grouped by the current culture. For
    ''' example, 12345 shows as "Resolving sales: 12,345" where the culture groups digits with
    ''' commas.
    ''' </summary>
    Private Shared Sub HintResolvingSaleRecords(ByVal i As Integer)

        ActionHelper.UpdateWaitDialog(-1, String.Format("Resolving sales: {0:#,##0}", i))

    End Sub

    Private Shared Sub HintResolvingAccountRecords(ByVal i As Integer)

        ActionHelper.UpdateWaitDialog(-1, String.Format("Resolving accounts: {0:#,##0}", i))

    End Sub

    Private Shared Sub HintResolvingContactRecords(ByVal i As Integer)

        ActionHelper.UpdateWaitDialog(-1, String.Format("Resolving contacts: {0:#,##0}", i))

    End Sub

    ''' <summary>
    ''' Walks every extended field and reads the row column named after the field, capped at 1024
    ''' characters. It stops with an error text at the first drop-down selection that is not in the
    ''' field's list. Otherwise it stores converted values in entry.Value and returns Nothing.
    ''' Entries handled before a failing one have already had their values assigned.
    ''' </summary>
    Public Shared Function ImportRowWithError(ByVal row As DataRow, ByVal details As IEnumerable(Of IExtendedField)) As String

        For Each entry As IExtendedField In details

            Dim str As String = UIUtils.GetStr(row, entry.FieldInfo.Name, 1024)
            ' A missing or empty cell skips the entry entirely, so its existing Value stays as it
            ' was.
            If Not String.IsNullOrEmpty(str) Then

                Dim isNumeric As Boolean = False

                ' The set ignores case. A DropDown field adds the whole text, while a
                ' DropDownMultiSelect field adds each trimmed, non-empty ';' part.
                Dim selectedResolvedValues As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                If entry.FieldInfo.DataType = "DropDown" Then
                    selectedResolvedValues.Add(str)
                ElseIf entry.FieldInfo.DataType = "DropDownMultiSelect" Then
                    For Each v As String In str.Split(";"c)
                        If v.Trim().Length > 0 Then selectedResolvedValues.Add(v.Trim())
                    Next
                End If

                If selectedResolvedValues.[Any]() Then

                    Dim dropDownValues As String() = entry.FieldInfo.DropDownValues()
                    For Each v As String In dropDownValues
                        ' Each list value removes its match from the set, and the loop stops early
                        ' once nothing is left. For example, selections "a;B" against the list
                        ' "A;b;c" both clear, so no error is raised.
                        If selectedResolvedValues.Remove(v) Then
                            If selectedResolvedValues.Count = 0 Then
                                Exit For
                            End If
                        End If
                    Next

                    ' Anything still in the set is not a valid selection. The message names the
                    ' field's first alias, the unknown values and every allowed value.
                    If selectedResolvedValues.Count > 0 Then
                        Return String.Format("'{0}' does not have selection for '{1}'. Available selections: '{2}'", entry.FieldInfo.FieldAliases.FirstOrDefault(), String.Join(";", selectedResolvedValues), String.Join(";", dropDownValues))
                    End If

                End If

                ' With explicit custom fields, date and numeric fields get typed values. isNumeric
                ' then keeps the text branch below from also storing the input as Data.
                If ConnectionManager.CustomFieldsExplicit Then

                    ' A plain number is read as an OLE Automation date, trying invariant culture
                    ' first and then the current culture. For example, 2.5 becomes 1 Jan 1900
                    ' 12:00. A number out of range makes FromOADate throw; that is swallowed and
                    ' no value is set.
                    If entry.FieldInfo.StrongType.IsDate() Then
                        isNumeric = True

                        Dim d As Double
                        If Double.TryParse(str, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then

                            Try
                                entry.Value = New FieldValue With {.[Date] = DateTime.FromOADate(d)}
                            Catch
                            End Try
                            ' Clearing str makes both Date.TryParse calls below fail, so numeric
                            ' input is never parsed again as date text.
                            str = Nothing

                        ElseIf Double.TryParse(str, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then

                            Try
                                entry.Value = New FieldValue With {.[Date] = DateTime.FromOADate(d)}
                            Catch
                            End Try
                            str = Nothing

                        End If

                        Dim dt As DateTime

                        ' Date text is accepted only when IsValidCrmDate agrees, trying invariant
                        ' culture before the current culture. If neither works, the entry keeps
                        ' its previous value and no error is returned.
                        If Date.TryParse(str, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, dt) AndAlso BizUtils.IsValidCrmDate(dt) Then

                            entry.Value = New FieldValue With {.[Date] = dt}

                        ElseIf Date.TryParse(str, CultureInfo.CurrentCulture, DateTimeStyles.AssumeLocal, dt) AndAlso BizUtils.IsValidCrmDate(dt) Then

                            entry.Value = New FieldValue With {.[Date] = dt}

                        End If

                    ElseIf entry.FieldInfo.StrongType.IsNumeric() Then
                        isNumeric = True

                        Dim n As Decimal
                        ' NumberStyles.Float does not allow thousands separators. So "1,5" fails
                        ' under invariant culture, then gives 1.5 under a current culture that
                        ' uses a comma as the decimal sign.
                        If Decimal.TryParse(str, NumberStyles.Float, CultureInfo.InvariantCulture, n) Then

                            Try
                                entry.Value = New FieldValue With {.Numeric = n}
                            Catch ex As Exception
                            End Try
                            str = Nothing

                        ElseIf Decimal.TryParse(str, NumberStyles.Float, CultureInfo.CurrentCulture, n) Then

                            Try
                                entry.Value = New FieldValue With {.Numeric = n}
                            Catch ex As Exception
                            End Try
                            str = Nothing

                        End If
                    End If

                End If

                ' Fields that got no typed value here are stored as text in Data. This covers
                ' every field when CustomFieldsExplicit is off, and explicit fields that are
                ' neither date nor numeric. Some data types are normalised first.
                If Not isNumeric Then

                    Select Case entry.FieldInfo.DataType

                        ' A number read as an OLE Automation date that passes IsValidCrmDate is
                        ' rewritten as current-culture date text. Any other text passes through
                        ' unchanged.
                        Case "DateTime"

                            Dim s As Double
                            If Double.TryParse(str, NumberStyles.Float, CultureInfo.InvariantCulture, s) Then
                                Try
                                    Dim d As DateTime = DateTime.FromOADate(s)
                                    If BizUtils.IsValidCrmDate(d) Then
                                        str = d.ToString()
                                    End If
                                Catch
                                End Try
                            ElseIf Double.TryParse(str, NumberStyles.Float, CultureInfo.CurrentCulture, s) Then

                                Try
                                    Dim d As DateTime = DateTime.FromOADate(s)
                                    If BizUtils.IsValidCrmDate(d) Then
                                        str = d.ToString()
                                    End If
                                Catch
                                End Try

                            End If

                        ' Splitting on ';' alone decides the single-value case, so "Red" and
                        ' "Red;" differ. The first keeps its original text, while the second is
                        ' rewritten as "Red".
                        Case "DropDownMultiSelect"
                            Dim parts As String() = str.Split(";"c)

                            ' A single value is kept as typed. For several values, each is matched
                            ' trimmed and case-insensitively, then rewritten in the list's own
                            ' spelling and joined by new lines; empty parts are skipped. For
                            ' example, "red ; BLUE;" becomes "Red" and "Blue" on two lines. One
                            ' unknown part keeps the original string unchanged.
                            If parts.Length > 1 Then
                                Dim SB As New StringBuilder()

                                Dim resolvedValues As New Dictionary(Of String, String)()
                                For Each v As String In entry.FieldInfo.DropDownValues()
                                    resolvedValues(v.Trim().ToLower()) = v
                                Next

                                For Each v As String In parts
                                    Dim v2 As String = v.Trim().ToLower()
                                    If v2.Length = 0 Then Continue For
                                    If resolvedValues.ContainsKey(v2) Then
                                        If SB.Length > 0 Then
                                            SB.Append(Environment.NewLine)
                                        End If
                                        SB.Append(resolvedValues(v2))
                                    Else
                                        SB = Nothing
                                        Exit For
                                    End If
                                Next
                                If SB IsNot Nothing Then
                                    str = SB.ToString()
                                End If

                            End If

                        ' Each ';' part is a path split on '/' or '\'. It is walked from the root,
                        ' where the parent is Guid.Empty, by matching item text. Only a full match
                        ' adds the leaf's id in 32-digit "n" form, and ids are joined with commas.
                        ' For example, "Europe/France;Asia/Nowhere" yields only France's id.
                        Case "HierarchicalMultiSelect"

                            Dim cfValues As String() = str.Split(";"c)
                            ' The cast throws an InvalidCastException if the entry does not
                            ' implement ICustomFieldDescriptor.
                            Dim cfList As HierarchyNamed(Of NamedObject) = GlobalCache.Instance.GetNamedObjectsAsHierarchy(CType(entry, ICustomFieldDescriptor).FieldId)

                            Dim sb As New StringBuilder()

                            For Each cfValue As String In cfValues
                                str = cfValue
                                Dim parts As String() = cfValue.Split("/\".ToCharArray())

                                Dim pid As Guid = Guid.Empty

                                Dim ii As Integer = 0
                                Do While ii <= parts.Length - 1
                                    Dim i As NamedObject = cfList.FindItemByParentAndText(pid, parts(ii))
                                    If i Is Nothing Then

                                        'reset and bail out!
                                        pid = Guid.Empty

                                        Exit Do
                                    Else
                                        pid = i.ID
                                    End If
                                    ii += 1
                                Loop

                                If pid <> Guid.Empty Then
                                    If sb.Length > 0 Then
                                        sb.Append(",")
                                    End If
                                    sb.Append(pid.ToString("n"))
                                End If

                            Next

                            ' If no path matches fully, str becomes empty and the check below
                            ' stores nothing for this entry.
                            str = sb.ToString()

                    End Select

                    If Not String.IsNullOrEmpty(str) Then
                        ' Text longer than 4000 characters is cut to its first 4000 before it is
                        ' stored.
                        If str.Length > 4000 Then str = str.Substring(0, 4000)
                        entry.Value = New FieldValue With {.Data = str}
                    End If
                End If

            End If

        Next

        ' Nothing means only that no drop-down selection was rejected; conversions that failed are
        ' not reported.
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns True for Nothing, for an empty string and for whitespace-only text.
    ''' </summary>
    Public Shared Function IsEmpty(ByVal s As String) As Boolean

        If s Is Nothing Then Return True

        Return s.Trim().Length = 0

    End Function


    ''' <summary>
    ''' Adds only the columns that are missing, each created with the default String type; existing
    ''' columns are left untouched.
    ''' </summary>
    Private Shared Sub InsertColumns(ByVal t As DataTable, ByVal fields As IEnumerable(Of String))
        For Each field As String In fields
            If Not t.Columns.Contains(field) Then
                t.Columns.Add(field)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Makes the list hold exactly the given ids, assigning the missing ones and removing any
    ''' extras. ToArray takes a snapshot, so removing items does not disturb the sequence being
    ''' iterated.
    ''' </summary>
    Private Shared Sub UpdateList(ByVal list As ITypeList, ByVal ids As HashSet(Of Guid))

        For Each id As Guid In ids
            If Not list.Contains(id) Then
                list.Assign(id)
            End If
        Next
        For Each id As Guid In list.GetIds().ToArray()
            If Not ids.Contains(id) Then
                list.Remove(id)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns Nothing when the column is absent, holds DBNull or holds Guid.Empty. DirectCast
    ''' requires the cell to hold a Guid, and any other type throws.
    ''' </summary>
    Private Shared Function GetOwnerId(ByVal row As DataRow) As Guid?

        If row.Table.Columns.Contains("OwnerID") AndAlso Not row.IsNull("OwnerID") Then
            Dim ownerId As Guid = DirectCast(row("OwnerID"), Guid)
            If ownerId <> Guid.Empty Then
                Return ownerId
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Follows the same rules as GetOwnerId, but reads the CreatorID column.
    ''' </summary>
    Private Shared Function GetCreatorId(ByVal row As DataRow) As Guid?

        If row.Table.Columns.Contains("CreatorID") AndAlso Not row.IsNull("CreatorID") Then
            Dim id As Guid = DirectCast(row("CreatorID"), Guid)
            If id <> Guid.Empty Then
                Return id
            End If
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Looks up the name, capped at 255 characters, among the cached named objects of the given
    ''' type. If it is missing, a new object is created and saved at once, even if the row that
    ''' asked for it fails later. Returns Nothing for an empty name or when the new object is
    ''' invalid.
    ''' </summary>
    Private Shared Function GetNamedObjectId(ByVal row As DataRow, ByVal index As String, ByVal objectType As ObjectTypeID) As Guid?

        Dim n As String = UIUtils.GetStr(row, index, 255)
        If Not String.IsNullOrEmpty(n) Then

            Dim namedObjects As NamedObjects = GlobalCache.Instance.GetNamedObjects(objectType)

            Dim existing As NamedObject = namedObjects.Find(n)
            If existing IsNot Nothing Then
                Return existing.ID
            End If

            Dim newObject As NamedObject = namedObjects.AddNew()
            newObject.ObjectTypeID = CType(objectType, Guid)
            newObject.Name = n
            If newObject.IsValid Then
                newObject.SaveObject()
                Return newObject.ID
            End If

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the column unless it is missing or its ExcludedFromMapping extended property is
    ''' True. A non-Boolean value in that property makes the CType conversion throw.
    ''' </summary>
    Private Shared Function HasNonExcludedColumn(ByVal dt As DataTable, ByVal columnName As String) As DataColumn

        If dt.Columns.Contains(columnName) Then
            Dim dc As DataColumn = dt.Columns(columnName)
            If dc.ExtendedProperties.ContainsKey("ExcludedFromMapping") AndAlso CType(dc.ExtendedProperties("ExcludedFromMapping"), Boolean) Then
                Return Nothing
            End If
            Return dc
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reading e.Result rethrows if the worker ended with an unhandled exception. Import failures
    ''' are therefore shown through ImportStatistics.Exception instead.
    ''' </summary>
    Private Sub saveResultsWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles saveResultsWorker.RunWorkerCompleted, saveLeadsResultsWorker.RunWorkerCompleted

        ActionHelper.CloseWait()
        Me.Cursor = Cursors.Default


        'Show result

        Dim importStatistics As ImportStatistics = CType(e.Result, ImportStatistics)

        ' The error form is shown modally before the summary, so the user closes it first.
        If Not String.IsNullOrEmpty(importStatistics.Exception) Then
            Using frm As New ErrorForm

                frm.ShowInfo(Nothing, New Exception(importStatistics.Exception))

                frm.ShowDialog()
            End Using
        End If

        Dim SB As New StringBuilder

        ' Each record type adds a summary line only when its statistics report Any.
        If importStatistics.Accounts.Any Then SB.AppendLine("Accounts: " & importStatistics.Accounts.ToString())

        If importStatistics.Contacts.Any Then SB.AppendLine("Contacts: " & importStatistics.Contacts.ToString())

        If importStatistics.Opportunities.Any Then SB.AppendLine("Opportunities: " & importStatistics.Opportunities.ToString())

        If importStatistics.Activities.Any Then SB.AppendLine("Activities: " & importStatistics.Activities.ToString())

        If importStatistics.Quotations.Any Then SB.AppendLine("Quotations: " & importStatistics.Quotations.ToString())

        If importStatistics.Sales.Any Then SB.AppendLine("Sales: " & importStatistics.Sales.ToString())

        If importStatistics.Leads.Any Then SB.AppendLine("Leads: " & importStatistics.Leads.ToString())

        ' When no type reports Any, no summary or log viewer appears, but the full reload below
        ' still runs.
        If SB.Length > 0 Then

            ' Any message, or an error count above zero in any type, opens the log viewer as a
            ' modeless window owned by this form. A warning box is shown alongside it.
            If importStatistics.HasMessages OrElse importStatistics.Accounts.Errors > 0 OrElse importStatistics.Contacts.Errors > 0 _
                OrElse importStatistics.Opportunities.Errors > 0 OrElse importStatistics.Activities.Errors > 0 OrElse importStatistics.Quotations.Errors > 0 OrElse importStatistics.Sales.Errors > 0 OrElse importStatistics.Leads.Errors > 0 Then

                Dim logViewer As New LogViewer
                logViewer.Init(importStatistics.AllLogs.ToArray())
                logViewer.Show(Me)

                WellaBexApp.Show(Me, "PROBLEMS detected while import - check the logs" & Environment.NewLine & Environment.NewLine & SB.ToString(), Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                WellaBexApp.Show(Me, SB.ToString(), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If

        ' The complete reload runs in every case, after the message boxes have been closed.
        FullUpdate(RefreshMode.CompleteReload, False)

    End Sub

    ''' <summary>
    ''' The name is trimmed, cut to 32 characters and matched against the list ignoring case. If no
    ''' match is found, a new characteristic is created and saved. Blank names return Guid.Empty,
    ''' and a Nothing name throws on Trim.
    ''' </summary>
    Private Function GetCharacteristicId(ByVal typeName As String, ByVal typeList As ICharacteristicCollection) As Guid
        Dim characteristicId As Guid = Guid.Empty

        typeName = typeName.Trim()
        ' For example, a 40-character name is reduced to its first 32 characters, so two names
        ' sharing those 32 characters resolve to the same characteristic.
        If typeName.Length > 32 Then typeName = typeName.Substring(0, 32)

        If String.IsNullOrEmpty(typeName) Then Return characteristicId

        For Each dt As ICharacteristic In typeList
            If (typeName.Equals(dt.Name, StringComparison.InvariantCultureIgnoreCase)) Then
                characteristicId = dt.Id
                Exit For
            End If
        Next

        If (characteristicId = Guid.Empty) Then
            'create the new type and attach it to the relevant list
            Try
                Dim dt As ICharacteristic = typeList.AddNew(typeName)
                Try
                    typeList.Save()
                Catch ex As Exception
                    ' If saving fails, the unsaved entry is taken back out of the list before the
                    ' exception is rethrown. The outer Catch then wraps it in NotifyUserException.
                    typeList.Remove(dt)
                    Throw
                End Try
                ' The cache is cleared so that later lookups see the new characteristic.
                GlobalCache.ClearCache()
                characteristicId = dt.Id
            Catch ex As Exception
                Throw NotifyUserException.Create(ex, "Error creating characteristic '{0}': {1}", typeName, ex.Message)
            End Try
        End If

        Return characteristicId
    End Function

    ''' <summary>
    ''' Unlike ImportWizard, this method does no permission check and does not clear the cache
    ''' first.
    ''' </summary>
    Private Sub ImportItemsWizard()
        Using frm As New ImportItemsForm()
            If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                ' The worker gets two items in this order: the items grid data source, then the
                ' group separator text.
                Me.saveItemsResultsWorker.RunWorkerAsync(New Object() {frm.gridItemsResult.DataSource, frm.cmbGroupSeperator.Text})
                ActionHelper.ShowDialogWait("Please wait...", Me)
            End If
        End Using
    End Sub

End Class
