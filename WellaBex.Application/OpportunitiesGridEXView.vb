' Shows opportunities in a grid and supplies its columns, toolbar commands, drop-down lists and a
' multi-row group edit. The base GridEXView calls the overrides here (FixColumns,
' OnDataProviderChanged, UpdateDropDownColumns, WrapNewDataSource and others) to adapt its generic
' behaviour to opportunities. GroupEdit builds one template opportunity from the selected rows:
' fields that agree across all rows keep their value, and differing ones are reset to a sentinel
' such as an empty Guid, an empty string, -1, Date.MinValue or NO_USER_CHANGE. After the dialog
' closes with OK, fields are written back to every row and saved. Toolbar clicks go through
' commandManager_CommandClick, which passes the shared Fill and Duplicate helpers to base
' conversion and duplication routines.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Janus.Windows.FilterEditor
Imports Janus.Windows.GridEX
Imports Janus.Windows.Common

Public Class OpportunitiesGridEXView
    Inherits GridEXView

    Friend Overrides Function GetDataEditForm() As DataForm
        ' A new edit-mode form is built on each call, so no state carries over between edits.
        Dim frm As New OpportunitiesDataForm(DataFormMode.Edit)
        frm.Text = "Edit Opportunities"
		Return frm
    End Function
    Protected Overrides ReadOnly Property IsUpdateableDataSource() As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Overrides Sub FixColumns()
        ' Base columns are set up first, so the removal and the columns added below act on the
        ' base layout.
        MyBase.FixColumns()

        CreateDynColumn("ContactPhone", "Contact Phone", False)
        CreateDynColumn("ContactEmail", "Contact Email", False)
        CreateDynColumn("ContactFax", "Contact Fax", False)
        Dim col As GridEXColumn
        col = CreateDynColumn("Probability", "SalesStageProbability", "Probability", False)
        col.Selectable = True
        col = CreateDynColumn("Owner", "AccountOwnerName", "Owner", False)

        ' Owner, PartnerName and LeadSourceName use a custom drop-down filter, whose values come
        ' from FillFilterDropDown through FilterEditor1_FetchFieldValues.
        col.FilterEditType = FilterEditType.CustomDropDown
        col = CreateDynColumn("PartnerName", "Contact", False)
        col.FilterEditType = FilterEditType.CustomDropDown

        ' The raw LeadSource column is dropped so that the readable LeadSourceName column takes
        ' its place; ExportReportAddColumns pairs the same two names for export.
        RemoveDynColumn("LeadSource")
        col = CreateDynColumn("LeadSourceName", "Lead Source", False)
        col.FilterEditType = FilterEditType.CustomDropDown
        CreateDynColumn("CountryCode", "Country Code", False)
        CreateDynColumn("CountryName", "Country Name", False)
		' Country is created but hidden, so it stays available without being shown by default.
		HideColumn(CreateDynColumn("Country", False), False)
        CreateDynColumn("Cost", False).FormatString = "c"
        CreateDynColumn("State", False)
        CreateDynColumn("City", False)
        CreateDynColumn("Zip", False)
        CreateDynColumn("CampaignName", "Campaign", False)
        Dim weighed As GridEXColumn = CreateDynColumn("AmountWithProbability", "Weighed Amount", False)
        weighed.HeaderToolTip = "Amount weighed by probability"
        ' Amount must be created before its format is copied, so Weighed Amount displays with the
        ' same format mode and format string as Amount.
        Dim boundCol As GridEXColumn = CreateDynColumn("Amount", False)
        weighed.FormatMode = boundCol.FormatMode
        weighed.FormatString = boundCol.FormatString
    End Sub
    Protected Overrides Function ExportReportAddColumns() As System.Collections.Generic.IEnumerable(Of System.Collections.Generic.KeyValuePair(Of String, String))
        ' Pairs LeadSource with LeadSourceName, matching the column swap made in FixColumns.
        Return New KeyValuePair(Of String, String)() {New KeyValuePair(Of String, String)("LeadSource", "LeadSourceName")}
    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return ObjectTypeID.OpportunityID
        End Get
    End Property

    Protected Overrides Sub OnDataProviderChanged()
        ' Visibility is recomputed after every provider change, so each command shows or hides
        ' according to the current export permission or the OwnEditAdd access to the target
        ' module.
        MyBase.OnDataProviderChanged()
        ContentViewControl.SetVisible(cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
        ContentViewControl.SetVisible(cmdDuplicate, ContentViewControl.GetUiEnabled(WellaBexApp.HasAccessToModule(ObjectTypeID.OpportunityID, AccessPermissionLevels.OwnEditAdd)))
        ContentViewControl.SetVisible(cmdConvertToQuotation, ContentViewControl.GetUiEnabled(WellaBexApp.HasAccessToModule(ObjectTypeID.QuotationID, AccessPermissionLevels.OwnEditAdd)))
        ContentViewControl.SetVisible(cmdConvertToSale, ContentViewControl.GetUiEnabled(WellaBexApp.HasAccessToModule(ObjectTypeID.SaleID, AccessPermissionLevels.OwnEditAdd)))
    End Sub

    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        ' OfType keeps only Opportunity instances, so any other objects in the sequence are
        ' silently dropped from the wrapped source.
        Return New Opportunities(obj.OfType(Of Opportunity), False)
    End Function

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues
        Me.FillFilterDropDown(e)
    End Sub

    Protected Overrides ReadOnly Property AllowLoadRows() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of WellaBex.BusinessLayer.ILegacyFieldInfo)
        Return GlobalCache.Instance.GetOpportunitiesDetailFieldList(False).Cast(Of ILegacyFieldInfo)()
    End Function
    Public Overrides Sub UpdateDropDownColumns(baseOnly As Boolean)
        ' Both lists are refreshed only when more than the base drop-downs are requested. Each
        ' list is prefixed with an Empty entry so a cell can be set to no value, and Union drops
        ' duplicates under the element type's equality.
        If Not baseOnly Then
            GridEX.DropDowns("LeadSources").SetDataBinding(New NamedObject() {NamedObject.Empty}.Union(GlobalCache.Instance.GetLeadSourcesEnabled()).ToArray, "")
            GridEX.DropDowns("SalesStages").SetDataBinding(New SalesStage() {SalesStage.Empty()}.Union(GlobalCache.Instance.GetSaleStagesEnabled()).ToArray, "")
        End If
    End Sub

    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        ' CStr(Nothing) gives Nothing, which IsNullOrEmpty treats as empty. As a result, an inline
        ' edit can never blank the Opportunity column, and the old value stays.
        If e.Column.Key = "Opportunity" AndAlso String.IsNullOrEmpty(CStr(e.Value)) Then
            e.Cancel = True
        End If
    End Sub

    Protected Overrides Function GroupEdit() As Boolean
        Dim uiList As New List(Of Opportunity)
        ' The first selected row the user may not edit aborts the whole group edit with a message,
        ' before any row is changed.
        For Each item As GridEXSelectedItem In GridEX.SelectedItems
            Dim row As GridEXRow = item.GetRow
            If row IsNot Nothing Then
                Dim uiObject As Opportunity = DirectCast(row.DataRow, Opportunity)
                If uiObject IsNot Nothing Then
                    If Not Settings.IsOwner(uiObject, CommonData.DataManagement.OwnershipMode.Edit) Then
                        WellaBexApp.Show(String.Format("You do not have access to edit opportunity #{0}", uiObject.Title))
                        Return False
                    End If
                    uiList.Add(uiObject)
                End If
            End If
        Next
        ' Zero or one usable row ends the edit here with a message, because the merge below
        ' compares rows against the first one.
        If uiList.Count < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If

        ' CType throws if the grid's data source does not implement IClaritySaveable.
        Dim diList As IClaritySaveable = CType(DataSource, IClaritySaveable)

        Dim newOpportunity As Opportunity
        ' newOpportunityForSave is the template shown in the dialog, and newOpportunity is only a
        ' second name for it. newOpportunityRef keeps the pre-dialog detail values so the merge
        ' can tell user changes from untouched values.
        Dim newOpportunityForSave As Opportunity = Opportunity.NewOpportunity
        Dim newOpportunityRef As Opportunity = Opportunity.NewOpportunity

        Dim i As Integer, objOpportunity As Opportunity, detailData As OpportunityDetailData
        Dim calculatedCost As Boolean

        objOpportunity = uiList(0)
        ' calculatedCost starts as the inverse of the first row's flag and turns False if any
        ' later row has CalculatedCost set, so it is True only when no selected row has it. For
        ' example, flags False, False, True give True, True, then False.
        calculatedCost = Not objOpportunity.CalculatedCost

        newOpportunity = newOpportunityForSave
        newOpportunity.AccountId = objOpportunity.AccountId
        newOpportunity.ContactId = objOpportunity.ContactId
        newOpportunity.Title = objOpportunity.Title
        newOpportunity.Description = objOpportunity.Description

        newOpportunity.SalesStageId = objOpportunity.SalesStageId
        newOpportunity.ProductId = objOpportunity.ProductId
        newOpportunity.LeadSourceId = objOpportunity.LeadSourceId
        newOpportunity.Amount = objOpportunity.Amount
        newOpportunity.Cost = objOpportunity.Cost
        newOpportunity.CloseDate = objOpportunity.CloseDate
        newOpportunity.EnteredDate = objOpportunity.EnteredDate
        newOpportunity.OwnerID = objOpportunity.OwnerID
        newOpportunity.CampaignId = objOpportunity.CampaignId

        newOpportunity.NextStep = objOpportunity.NextStep

        If objOpportunity.DetailDatas.Count > 0 Then
            ' Detail values are copied by position, which relies on a new opportunity's
            ' DetailDatas having at least as many entries, in the same order, as the first row's.
            For i = 0 To objOpportunity.DetailDatas.Count - 1
                newOpportunity.DetailDatas(i).FieldValue = objOpportunity.DetailDatas(i).FieldValue
                newOpportunityRef.DetailDatas(i).FieldValue = objOpportunity.DetailDatas(i).FieldValue
            Next
        End If

        ' The loop starts at 1 because row 0 seeded the template. Each differing field falls to
        ' its sentinel and normally stays there; for example, amounts 100, 100 and 250 leave 100
        ' after row 1 and -1 after row 2.
        For i = 1 To uiList.Count - 1
            objOpportunity = uiList(i)
            If objOpportunity.CalculatedCost Then
                calculatedCost = False
            End If
            If objOpportunity.AccountId <> newOpportunity.AccountId Then newOpportunity.AccountId = System.Guid.Empty
            If objOpportunity.ContactId <> newOpportunity.ContactId Then newOpportunity.ContactId = System.Guid.Empty
            If objOpportunity.SalesStageId <> newOpportunity.SalesStageId Then newOpportunity.SalesStageId = System.Guid.Empty
            If objOpportunity.ProductId <> newOpportunity.ProductId Then newOpportunity.ProductId = System.Guid.Empty
            If objOpportunity.LeadSourceId <> newOpportunity.LeadSourceId Then newOpportunity.LeadSourceId = System.Guid.Empty

            If objOpportunity.Title <> newOpportunity.Title Then newOpportunity.Title = ""
            If objOpportunity.Description <> newOpportunity.Description Then newOpportunity.Description = ""
            If objOpportunity.NextStep <> newOpportunity.NextStep Then newOpportunity.NextStep = ""

            If objOpportunity.Amount <> newOpportunity.Amount Then newOpportunity.Amount = -1
            If objOpportunity.Cost <> newOpportunity.Cost Then newOpportunity.Cost = -1
            If objOpportunity.EnteredDate <> newOpportunity.EnteredDate Then newOpportunity.EnteredDate = Date.MinValue
            If objOpportunity.CloseDate <> newOpportunity.CloseDate Then newOpportunity.CloseDate = Date.MinValue
            ' OwnerID uses NO_USER_CHANGE rather than an empty Guid as its "mixed" marker, and the
            ' write-back tests for that same value.
            If objOpportunity.OwnerID <> newOpportunity.OwnerID Then newOpportunity.OwnerID = UserInfo.NO_USER_CHANGE.UserId
            If objOpportunity.CampaignId <> newOpportunity.CampaignId Then newOpportunity.CampaignId = System.Guid.Empty

            If objOpportunity.DetailDatas.Count > 0 Then
                ' Details are matched by FieldName here, not by position. A field missing from the
                ' template is skipped, and the prepared value is mirrored into newOpportunityRef
                ' at the matched index.
                For k As Integer = 0 To objOpportunity.DetailDatas.Count - 1
                    detailData = Nothing
                    Dim detailIndex As Integer = -1
                    For j As Integer = 0 To newOpportunity.DetailDatas.Count - 1
                        If newOpportunity.DetailDatas(j).FieldName = objOpportunity.DetailDatas(k).FieldName Then
                            detailData = newOpportunity.DetailDatas(j)
                            detailIndex = j
                            Exit For
                        End If
                    Next
                    If detailData IsNot Nothing Then
                        detailData.ReplaceValueForGroupEditPrepare(objOpportunity.DetailDatas(k).FieldValue)
                        newOpportunityRef.DetailDatas(detailIndex).FieldValue = detailData.FieldValue
                    End If
                Next
            End If
        Next

        ' The form opens in AddNew mode on the in-memory template, and Using disposes it however
        ' the dialog ends.
        Using frm As New OpportunitiesDataForm(DataFormMode.AddNew)
            frm.Text = "Opportunities Group Edit"
            frm.uipBottom.Closed = True
            frm.IsGroupEdit = True
            frm.Height = 450
            'actual group edit
            If calculatedCost = False Then
                newOpportunity.Amount = -1
                newOpportunity.Cost = -1
            End If

            frm.OpportunityMainDataControl1.SetGroupEdit(calculatedCost, newOpportunity)

            frm.DataSource = newOpportunity



            ' These flags are captured before the dialog and are True where all rows shared a
            ' non-sentinel value. Such a field is written back even if the user clears it: for
            ' example, titles "A" and "A" cleared in the form leave both rows with "". Titles "A"
            ' and "B" start as "", so left blank, each row keeps its own title.
            Dim edOwnerId As Boolean = newOpportunity.AccountId <> System.Guid.Empty
            Dim edPartnerId As Boolean = newOpportunity.ContactId <> System.Guid.Empty
            Dim edTitle As Boolean = Not String.IsNullOrEmpty(newOpportunity.Title)
            Dim edDescription As Boolean = Not String.IsNullOrEmpty(newOpportunity.Description)
            Dim edSalesStageId As Boolean = newOpportunity.SalesStageId <> System.Guid.Empty
            Dim edLeadSourceId As Boolean = newOpportunity.LeadSourceId <> System.Guid.Empty
            Dim edProductId As Boolean = newOpportunity.ProductId <> System.Guid.Empty
            Dim edEnteredDate As Boolean = newOpportunity.EnteredDate <> Date.MinValue
            Dim edCloseDate As Boolean = newOpportunity.CloseDate <> Date.MinValue
            Dim edCampaignId As Boolean = newOpportunity.CampaignId <> System.Guid.Empty
            Dim edNextStep As Boolean = Not String.IsNullOrEmpty(newOpportunity.NextStep)

            ' Cancelling skips the whole write-back; only the template was touched, so the rows
            ' keep their values and False is returned.
            Dim result As DialogResult = frm.ShowDialog(Me.ParentForm)
            If result = DialogResult.OK Then

                ' The wait indicator is closed in Finally even if a save throws. In that case, the
                ' list save and the binding refresh below are skipped.
                ActionHelper.ShowWait("Please wait...", Me.ParentForm)
                Try

                    For Each uiObject As Opportunity In uiList

                        ' Owner has no pre-dialog flag, so it is written only when the template
                        ' holds a real user rather than NO_USER_CHANGE.
                        If newOpportunity.OwnerID <> UserInfo.NO_USER_CHANGE.UserId Then uiObject.OwnerID = newOpportunity.OwnerID
                        If newOpportunity.CampaignId <> System.Guid.Empty OrElse edCampaignId Then uiObject.CampaignId = newOpportunity.CampaignId
                        If (Not newOpportunity.AccountId.Equals(System.Guid.Empty)) OrElse edOwnerId Then uiObject.AccountId = newOpportunity.AccountId
                        If (Not newOpportunity.ContactId.Equals(System.Guid.Empty)) OrElse edPartnerId Then uiObject.ContactId = newOpportunity.ContactId
                        If (Not String.IsNullOrEmpty(newOpportunity.Title)) OrElse edTitle Then uiObject.Title = newOpportunity.Title
                        If (Not String.IsNullOrEmpty(newOpportunity.Description)) OrElse edDescription Then uiObject.Description = newOpportunity.Description
                        If (Not String.IsNullOrEmpty(newOpportunity.NextStep)) OrElse edNextStep Then uiObject.NextStep = newOpportunity.NextStep
                        If (Not newOpportunity.SalesStageId.Equals(System.Guid.Empty)) OrElse edSalesStageId Then uiObject.SalesStageId = newOpportunity.SalesStageId
                        If (Not newOpportunity.LeadSourceId.Equals(System.Guid.Empty)) OrElse edLeadSourceId Then uiObject.LeadSourceId = newOpportunity.LeadSourceId
                        If (Not newOpportunity.ProductId.Equals(System.Guid.Empty)) OrElse edProductId Then uiObject.ProductId = newOpportunity.ProductId
                        If (Not Date.MinValue.Equals(newOpportunity.EnteredDate)) OrElse edEnteredDate Then uiObject.EnteredDate = newOpportunity.EnteredDate
                        If (Not Date.MinValue.Equals(newOpportunity.CloseDate)) OrElse edCloseDate Then uiObject.CloseDate = newOpportunity.CloseDate
                        If calculatedCost Then
                            ' Amount and Cost are written only when no row has a calculated cost
                            ' and the value is not the -1 marker.
                            If newOpportunity.Amount >= 0 Then uiObject.Amount = newOpportunity.Amount
                            If newOpportunity.Cost >= 0 Then uiObject.Cost = newOpportunity.Cost
                        End If

                        If newOpportunity.DetailDatas.Count > 0 Then
                            ' Merging is by position up to the shorter list. Each detail gets the
                            ' template value and the pre-dialog reference value so it can decide
                            ' what to keep.
                            For i = 0 To Math.Min(uiObject.DetailDatas.Count, newOpportunity.DetailDatas.Count) - 1
                                uiObject.DetailDatas(i).ReplaceValueForGroupEditMerge(newOpportunity.DetailDatas(i), newOpportunityRef.DetailDatas(i))
                            Next
                        End If

                        ' Each row is solidified and saved on its own; the containing list is
                        ' saved once after the loop.
                        uiObject.SolidifyUpdate(True)

                        uiObject.SaveObject()
                    Next
                Finally
                    ActionHelper.CloseWait()
                End Try
                diList.SaveObject()
                WellaBexApp.MainForm.UpdateCurrentBindings()
                Return True

            End If
        End Using
        Return False
    End Function
    Private Shared Sub FillSale(ByVal saleObj As Sale, ByVal opp As Opportunity)
        ' The order date is always today. The description falls back to "Converted from
        ' Opportunity " plus the title only when the copied description is null or empty.
        saleObj.OrderDate = Date.Today

        saleObj.Description = opp.Description
        saleObj.Note = opp.NotesAsText
        If String.IsNullOrEmpty(saleObj.Description) Then
            saleObj.Description = "Converted from Opportunity " & opp.Title
        End If
        saleObj.DetailDatas.Import(opp.DetailDatas)
    End Sub
    Private Shared Function DuplicateOpportunity(ByVal source As Opportunity) As Opportunity
        ' The copy starts as a fresh opportunity and takes its data through DuplicateFrom, so the
        ' source object itself is not modified here.
        Dim copy As Opportunity = Opportunity.NewOpportunity
        copy.DuplicateFrom(source, True)
        Return copy
    End Function
    Private Shared Function DuplicateOpportunityForm(ByVal source As Opportunity) As DataForm
        ' Returns an add-mode form bound to the given opportunity; DuplicateWithUi receives it as
        ' the form factory for duplicated rows.
        Dim addForm As New OpportunitiesDataForm(DataFormMode.AddNew)
        addForm.Text = "Duplicate Opportunity"
        addForm.DataSource = source
        Return addForm
    End Function
    Private Shared Sub FillQuotation(ByVal saleObj As Quotation, ByVal opp As Opportunity)
        ' Mirrors FillSale, except that QuoteDate is set to today and the fallback description is
        ' the bare title.
        saleObj.QuoteDate = Date.Today

        saleObj.Description = opp.Description
        saleObj.Note = opp.NotesAsText
        If String.IsNullOrEmpty(saleObj.Description) Then
            saleObj.Description = opp.Title
        End If

        saleObj.DetailDatas.Import(opp.DetailDatas)
    End Sub

    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Select Case e.Command.Key
            Case cmdExcelExport.Key
                ' Using disposes the export table; a Nothing result exports nothing.
                Using table As DataTable = GetXlsExportTable("Opportunities", -1)
                    If Not IsNothing(table) Then
                        ActionHelper.ExportToXls(table, ParentForm)
                    End If
                End Using
            Case cmdConvertToSale.Key
                Me.ConvertToSale(Of Opportunity)(ObjectTypeID.OpportunityID, AddressOf FillSale)
            Case cmdConvertToQuotation.Key
                Me.ConvertToQuotation(Of Opportunity)(ObjectTypeID.OpportunityID, AddressOf FillQuotation)
            Case cmdDuplicate.Key
                ' Access is checked again here, so the command does nothing without OwnEditAdd on
                ' opportunities even if it is somehow invoked while hidden.
                If Not WellaBexApp.HasAccessToModule(ObjectTypeID.OpportunityID, AccessPermissionLevels.OwnEditAdd) Then Return
                Dim newIds() As Guid = Me.DuplicateWithUi(Of Opportunity)(GetGridAdapter(), AddressOf DuplicateOpportunity, AddressOf DuplicateOpportunityForm)
                ' The folder and views are refreshed only when at least one duplicate id came
                ' back.
                If newIds.Any Then

                    WellaBexApp.RootFolder.OpportunitiesFolder.Invalidate(True)
                    WellaBexApp.RootFolder.UpdateViewsCascade(newIds, BusinessObjectType.Opportunities, ObjectUpdateMode.UpdateClean)
                End If
        End Select
    End Sub
    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Context_OpportunityList"
        End Get
    End Property
    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return extraFieldConverter
        End Get
    End Property
    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of System.Object(), System.Object)
        Get
            ' The base view receives ResolveOpportunity through this property as its converter
            ' from key arrays to objects.
            Return AddressOf ResolveOpportunity
        End Get
    End Property

    Private Shared Function ResolveOpportunity(ByVal keys() As Object) As Object
        ' The first Guid key wins. If there is none, or it is Guid.Empty, the first string longer
        ' than 30 characters that parses as a Guid is used; strings that fail to parse are skipped
        ' rather than ending the search.
        Dim uiId As Guid = keys.OfType(Of Guid)().FirstOrDefault
        If uiId = Guid.Empty Then
            For Each key As Object In keys
                Dim str As String = TryCast(key, String)
                If str IsNot Nothing AndAlso str.Length > 30 Then
                    Try
                        uiId = New Guid(str)
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                End If
            Next
        End If
        Dim operand As Opportunity
        ' With no usable id the result is Nothing; otherwise it is whatever the cache's
        ' FetchActiveOpportunity returns for that id.
        If uiId <> Guid.Empty Then
            operand = GlobalCache.Instance.FetchActiveOpportunity(uiId, False)
        Else
            operand = Nothing
        End If
        Return operand
    End Function
    ''' <summary>
    ''' One exporter instance is created per view and returned on every read of ExtraFieldExporter.
    ''' </summary>
    Private ReadOnly extraFieldConverter As New OpportunitiesExtraFieldsExporter
End Class
