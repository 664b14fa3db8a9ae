' Lists leads in a DevExpress grid. GetFilteredQuery turns the LeadSearchInfo handed in through
' OnFilterStatus into one LINQ predicate over LeadsView rows, then limits the rows by owner
' through ApplySecurityFilter, which GetFullRecordCount also uses so the count and the listing
' share the same ownership limit. FixColumns and UpdateDropDownColumns lay out and bind the grid
' columns, and GetColumnValues supplies value lists for custom-field columns. ResolveLead turns
' row keys into Lead objects. Toolbar clicks go to a LeadViewActionHelper built fresh for each
' call, and permission checks decide which commands are visible.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Linq

Imports DevExpress.XtraPrinting

<DefaultLayoutFileName("leadsview")> _
Partial Public Class LeadsDevXGridView
    Inherits GridDevXViewBase

    ''' <summary>
    ''' One exporter instance per view, handed to the base class through ExtraFieldExporter on every
    ''' request.
    ''' </summary>
    Private _extraFieldsExporter As New LeadsExtraFieldExporter

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The edit form is sized from the saved QuoteFormSize setting, not from a lead-specific
    ''' setting.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Dim frm As New LeadsDataForm(DataFormMode.Edit)
        frm.Size = My.Settings.QuoteFormSize
        frm.Text = "Edit Leads"
        Return frm
    End Function

    ''' <summary>
    ''' The enumerable goes to the base class as is, with no wrapper collection around it.
    ''' </summary>
    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        Return obj
    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.LeadID
        End Get
    End Property

    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldsExporter
        End Get
    End Property

    ''' <summary>
    ''' Counts every lead the current user may see, ignoring the search criteria, so the result can
    ''' differ from the filtered row count. The data context is disposed as soon as the count
    ''' returns.
    ''' </summary>
    Protected Overrides Function GetFullRecordCount() As Integer
        Dim fullCnt As Integer
        Using ctx As ClarityGridDataContext = ClarityGridDataContext.CreateWrapped()
            fullCnt = ApplySecurityFilter(ctx.LeadsViews).Count
        End Using
        Return fullCnt
    End Function

    ''' <summary>
    ''' Two name pairs that the base export adds to report columns: Owner with Employee, and
    ''' LeadSourceName with LeadSource.
    ''' </summary>
    Protected Overrides Function ExportReportAddColumns() As System.Collections.Generic.IEnumerable(Of System.Collections.Generic.KeyValuePair(Of String, String))
        Return New System.Collections.Generic.KeyValuePair(Of String, String)() _
            {New System.Collections.Generic.KeyValuePair(Of String, String)("Owner", "Employee"), _
             New System.Collections.Generic.KeyValuePair(Of String, String)("LeadSourceName", "LeadSource")}
    End Function

    ''' <summary>
    ''' The base handler runs first. Then each of the four toolbar commands is shown or hidden by
    ''' its own permission, so a user may see some commands and not others.
    ''' </summary>
    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()
        ContentViewControl.SetVisible(cmdMailMerge, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MAILMERGE))
        ContentViewControl.SetVisible(cmdPrintLabels, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINTLABELS))

        ContentViewControl.SetVisible(cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
        ContentViewControl.SetVisible(cmdEmail, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MASSEMAIL))
    End Sub

    ''' <summary>
    ''' searchCriteria must be set through OnFilterStatus before this runs; it and its CoreInfo are
    ''' read without a null check. Every rule is combined with And, except the extra ID list, which
    ''' is combined with Or. The finished predicate is applied to source, and the ownership filter
    ''' is applied last.
    ''' </summary>
    Protected Overrides Function GetFilteredQuery(ByVal source As System.Linq.IQueryable) As System.Linq.IQueryable
        ' The cached LeadsView data is dropped every time the filter is rebuilt.
        GlobalCache.Instance.DropCache(GetType(LeadsView))

        Dim criteria As New LinqPredicateBuilder(Of LeadsView)("Leads")

        ' Starting from an always-true predicate means each condition below only narrows it. With
        ' no criteria set, every row passes on to the security filter.
        Dim filterData = criteria.True

        ' Null or empty status arrays add no condition. A row with no status is compared as its
        ' type's default value.
        If searchCriteria.StatusID IsNot Nothing AndAlso searchCriteria.StatusID.Length > 0 Then
            filterData = PredicateBuilder.And(filterData, Function(x) AsLargeList(searchCriteria.StatusID).Contains(x.LeadStatusID.GetValueOrDefault))
        End If

        If searchCriteria.StageID IsNot Nothing AndAlso searchCriteria.StageID.Length > 0 Then
            filterData = PredicateBuilder.And(filterData, Function(x) AsLargeList(searchCriteria.StageID).Contains(x.LeadStageID.GetValueOrDefault))
        End If


        ' The search text is split on single spaces, and every term must match at least one of
        ' nine name, phone or email fields. For example, "acme smith" keeps only rows where "acme"
        ' appears in some field and "smith" appears in some field. Empty pieces from doubled
        ' spaces are skipped.
        If Not String.IsNullOrEmpty(searchCriteria.Search) Then
            Dim strArr() As String
            strArr = searchCriteria.Search().Split(" "c)

            For Each str As String In strArr
                If Not String.IsNullOrEmpty(str) Then
                    filterData = PredicateBuilder.And(filterData, _
                                                   Function(x) x.CompanyName.Contains(str) OrElse _
                                                               x.FirstName.Contains(str) OrElse _
                                                               x.LastName.Contains(str) OrElse _
                                                               x.MiddleName.Contains(str) OrElse _
                                                               x.SuffixName.Contains(str) OrElse _
                                                               x.PrefixName.Contains(str) OrElse _
                                                               x.Phone.Contains(str) OrElse _
                                                               x.Mobile.Contains(str) OrElse _
                                                               x.Email.Contains(str))
                End If
            Next
        End If
        ' Only filled fields in CoreInfo add conditions. ID fields are skipped when they equal
        ' Guid.Empty and require an exact match otherwise. Text fields are skipped when null or
        ' empty and match as substrings otherwise.
        If searchCriteria.CoreSet Then
            Dim coreData = searchCriteria.CoreInfo
            'Contact
            If coreData.ContactID <> Guid.Empty Then
                ' Rows with no ContactID never match once a contact is chosen.
                filterData = PredicateBuilder.And(filterData, Function(x) x.ContactID.HasValue AndAlso x.ContactID.Value = coreData.ContactID)
            End If
            'Address
            If Not String.IsNullOrEmpty(coreData.Address.Address1) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Address1.Contains(coreData.Address.Address1))
            End If
            If Not String.IsNullOrEmpty(coreData.Address.Address2) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Address2.Contains(coreData.Address.Address2))
            End If
            If Not String.IsNullOrEmpty(coreData.Address.City) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.City.Contains(coreData.Address.City))
            End If
            If Not String.IsNullOrEmpty(coreData.Address.Country) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Country.Contains(coreData.Address.Country))
            End If
            If Not String.IsNullOrEmpty(coreData.Address.CountryName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.CountryName.Contains(coreData.Address.CountryName))
            End If
            If Not String.IsNullOrEmpty(coreData.Address.State) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.State.Contains(coreData.Address.State))
            End If
            If Not String.IsNullOrEmpty(coreData.Address.Zip) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.ZipCode.Contains(coreData.Address.Zip))
            End If
            'Email and fax
            If Not String.IsNullOrEmpty(coreData.Email) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Email.Contains(coreData.Email))
            End If
            If Not String.IsNullOrEmpty(coreData.Fax) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Fax.Contains(coreData.Fax))
            End If
            'ContactName
            If Not String.IsNullOrEmpty(coreData.ContactName.FirstName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.FirstName.Contains(coreData.ContactName.FirstName))
            End If
            If Not String.IsNullOrEmpty(coreData.ContactName.LastName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.LastName.Contains(coreData.ContactName.LastName))
            End If
            If Not String.IsNullOrEmpty(coreData.ContactName.MiddleName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.MiddleName.Contains(coreData.ContactName.MiddleName))
            End If
            If Not String.IsNullOrEmpty(coreData.ContactName.PrefixName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.PrefixName.Contains(coreData.ContactName.PrefixName))
            End If
            If Not String.IsNullOrEmpty(coreData.ContactName.SuffixName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.SuffixName.Contains(coreData.ContactName.SuffixName))
            End If
            If coreData.EmployeeID <> Guid.Empty Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.EmployeeID.HasValue AndAlso x.EmployeeID.Value = coreData.EmployeeID)
            End If
            If coreData.LeadSourceID <> Guid.Empty Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.LeadSourceID.HasValue AndAlso x.LeadSourceID.Value = coreData.LeadSourceID)
            End If
            If coreData.LeadQualityID <> Guid.Empty Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.LeadQualityID.HasValue AndAlso x.LeadQualityID.Value = coreData.LeadQualityID)
            End If
            If Not String.IsNullOrEmpty(coreData.Mobile) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Mobile.Contains(coreData.Mobile))
            End If
            If Not String.IsNullOrEmpty(coreData.Notes) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Notes.Contains(coreData.Notes))
            End If
            If Not String.IsNullOrEmpty(coreData.Phone) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Phone.Contains(coreData.Phone))
            End If
            If Not String.IsNullOrEmpty(coreData.PhoneExt) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.PhoneExt.Contains(coreData.PhoneExt))
            End If
            'Title
            If Not String.IsNullOrEmpty(coreData.Title) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Title.Contains(coreData.Title))
            End If
            'Account
            If Not String.IsNullOrEmpty(coreData.CompanyName) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.CompanyName.Contains(coreData.CompanyName))
            End If
            If Not String.IsNullOrEmpty(coreData.Website) Then
                filterData = PredicateBuilder.And(filterData, Function(x) x.Website.Contains(coreData.Website))
            End If
        End If

        ' The provider's list criteria may be absent, so each level is checked before use.
        Dim additionalData As ListCritBase = DataProvider.ListCrit

        'Append ID list. It should be expanded therefore is not a 
        '    part of simple criteria
        If additionalData IsNot Nothing AndAlso _
           additionalData.AdditionalIdList IsNot Nothing AndAlso _
           additionalData.AdditionalIdList.Count > 0 Then
            ' Or joins the ID list to everything built so far, so listed leads appear even if they
            ' fail the search conditions. The security filter applied afterwards still limits
            ' them.
            filterData = PredicateBuilder.Or(filterData, Function(x) AsLargeList(additionalData.AdditionalIdList.ToArray()).Contains(x.LeadID))
        End If

        'CF HANDLING
        If searchCriteria.CoreInfo.DetailDatas IsNot Nothing Then
            For Each dd In searchCriteria.CoreInfo.DetailDatas
                Dim cfData As String = dd.Data
                Dim valueData = dd.FieldValue

                ' Custom fields with no entered value add no condition.
                If valueData.HasNonEmptyValue Then
                    ' In native mode the predicate builder makes the custom-field expression. A
                    ' null result adds nothing.
                    If ConnectionManager.CustomFieldsNative Then
                        Dim cfValueExpr = criteria.AddCustomFieldValue(dd, dd.FieldValue)
                        If cfValueExpr IsNot Nothing Then
                            filterData = PredicateBuilder.And(filterData, cfValueExpr)
                        End If
                    Else
                        Dim cfListData() As String

                        ' The match rule picks the comparison. ContainsAny splits the text into
                        ' lines and Contains splits it on commas; both become OR'd substring
                        ' tests. Any other rule becomes a single exact comparison.
                        Select Case UserFieldsHelper.DatabaseFieldMatchRule(dd)
                            Case UserDefinedFieldMatchRule.ContainsAny
                                ' Both carriage return and line feed act as separators, and empty
                                ' entries are dropped, so Windows line endings give no blank
                                ' items.
                                cfListData = cfData.Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
                            Case UserDefinedFieldMatchRule.Contains
                                ' A comma split keeps empty pieces, such as in "a,,b". The loop
                                ' below skips them.
                                cfListData = cfData.Split(","c)
                            Case Else
                                ' In explicit mode the typed value decides the column. A date
                                ' compares DateData, otherwise a number compares NumericData,
                                ' otherwise the text compares Data. Only one of the three is used.
                                If ConnectionManager.CustomFieldsExplicit Then
                                    valueData = dd.FieldValue
                                    Dim dt = valueData.Date
                                    If dt.HasValue Then
                                        filterData = PredicateBuilder.And(filterData,
                                            Function(x) x.DbDetailDatas.Any(
                                                Function(c) c.ObjectDetailFieldId = dd.DetailFieldId _
                                                    AndAlso c.DateData.HasValue AndAlso c.DateData.Value = dd.FieldValue.Date.Value))
                                    Else
                                        valueData = dd.FieldValue
                                        Dim num = valueData.Numeric
                                        If num.HasValue Then
                                            filterData = PredicateBuilder.And(filterData,
                                                Function(x) x.DbDetailDatas.Any(
                                                    Function(c) c.ObjectDetailFieldId = dd.DetailFieldId _
                                                        AndAlso c.NumericData.HasValue AndAlso c.NumericData.Value = dd.FieldValue.Numeric.Value))
                                        Else
                                            filterData = PredicateBuilder.And(filterData,
                                                Function(x) x.DbDetailDatas.Any(
                                                    Function(c) c.ObjectDetailFieldId = dd.DetailFieldId _
                                                        AndAlso c.Data = dd.FieldValue.Data))
                                        End If
                                    End If
                                Else
                                    ' Without explicit mode the raw detail text must equal the
                                    ' stored Data exactly for the same field ID.
                                    filterData = PredicateBuilder.And(filterData,
                                        Function(x) x.DbDetailDatas.Any(
                                            Function(c) c.ObjectDetailFieldId = dd.DetailFieldId _
                                                AndAlso c.Data = cfData))
                                End If
                                ' The exact-match rules have already added their condition, so
                                ' clearing the list skips the OR block below.
                                cfListData = Nothing
                        End Select

                        If cfListData IsNot Nothing Then
                            ' The sub-filter starts as always-false, so each element's Or widens
                            ' it. For "red,blue" it keeps rows whose data for this field contains
                            ' "red" or "blue".
                            Dim subFilter = PredicateBuilder.[False](Of LeadsView)()
                            Dim addCriteria As Boolean = False
                            'Process each line
                            For Each cfEl As String In cfListData
                                If Not String.IsNullOrEmpty(cfEl) Then
                                    subFilter = PredicateBuilder.Or(subFilter, Function(x) x.DbDetailDatas.Any(Function(c) c.ObjectDetailFieldId = dd.DetailFieldId AndAlso c.Data.Contains(cfEl)))
                                    addCriteria = True
                                End If
                            Next
                            ' The sub-filter is joined only if at least one element was non-empty.
                            ' Joining an untouched always-false filter would remove every row.
                            If addCriteria Then filterData = PredicateBuilder.And([filterData], subFilter)
                        End If
                    End If
                End If
            Next
        End If

        ' The cast requires source to be an IQueryable of LeadsView.
        Dim result = CType(source, System.Linq.IQueryable(Of LeadsView)).Where(filterData)
        Return ApplySecurityFilter(result)
    End Function

    ' Code Smell perhaps no need to use class variable but 
    '   did not went well with lambda picking field variable
    Private searchCriteria As LeadSearchInfo

    ' Standard 
    Private Function ApplySecurityFilter(ByVal source As System.Linq.IQueryable(Of LeadsView)) As System.Linq.IQueryable(Of LeadsView)

        ' Users with the lead-manager permission get no restriction. Everyone else is limited to
        ' the owners returned by GetAvailableUsers.
        Dim hashSet As HashSet(Of Guid)
        If BusinessLayer.Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER) Then
            hashSet = Nothing
        Else
            hashSet = ConnectionManager.GetAvailableUsers()
        End If

        ' Rows with no OwnerID are excluded whenever the restriction applies. A Nothing set means
        ' every row passes unchanged.
        Return If(hashSet IsNot Nothing, _
            source.Where(Function(x) x.OwnerID.HasValue AndAlso AsLargeList(hashSet.ToArray()).Contains(x.OwnerID.Value)), _
            source)
    End Function

    ''' <summary>
    ''' The base class calls ResolveLead through this converter to turn row keys into business
    ''' objects.
    ''' </summary>
    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveLead
        End Get
    End Property

    ' 20110408 Added
    ' Order to resolve: by defined and valid GUID;
    ' by string longer than 30 chars containing valid GUID representation; 
    Private Shared Function ResolveLead(ByVal keys As Object()) As Object
        ' The first Guid among the keys wins. Only when none is present, or it is Guid.Empty, are
        ' the string keys tried.
        Dim leadId As Guid = keys.OfType(Of Guid)().FirstOrDefault

        If leadId = Guid.Empty Then
            For Each obj As Object In keys
                If TypeOf obj Is String Then
                    Dim str As String = CType(obj, String)
                    ' Strings of 30 characters or fewer are never parsed, so short codes or names
                    ' cannot be mistaken for IDs.
                    If str IsNot Nothing AndAlso str.Length > 30 Then
                        ' A string that fails to parse is skipped and the next key is tried. The
                        ' first string that parses ends the search.
                        Try
                            leadId = New Guid(str)
                        Catch ex As Exception
                            'Just ignore it
                            Continue For
                        End Try
                        Exit For
                    End If
                End If
            Next
        End If

        ' When nothing resolves, Nothing is returned and no lead is loaded.
        Return If(leadId <> Guid.Empty, BusinessLayer.Lead.GetLead(leadId), Nothing)
    End Function

    ''' <summary>
    ''' Columns are created in display order. Email and Website are made clickable, EmployeeName is
    ''' created and then hidden, and LeadId cannot be filtered. After audit columns and the saved
    ''' "Leads" custom columns, the base FixColumns runs last.
    ''' </summary>
    Protected Overrides Sub FixColumns()
        CreateDynColumn("CompanyName", "Account", True)
        CreateDynColumn("ListName", "Contact", True)

        CreateDynColumn("PrefixName", "Name, Prefix", False)
        CreateDynColumn("FirstName", "Name, First", False)
        CreateDynColumn("MiddleName", "Name, Middle", False)
        CreateDynColumn("LastName", "Name, Last", False)
        CreateDynColumn("SuffixName", "Name, Suffix", False)
        CreateDynColumn("Title", False)
        CreateDynColumn("Salutation", False)
        CreateDynColumn("LeadStatus", "Lead Status", True)
        CreateDynColumn("Phone", True)
        CreateDynColumn("PhoneExt", "Phone Ext", False)
        MarkColumnAsClickable(CreateDynColumn("Email", True), GridDevXViewBase.ClickableMode.Email)
        CreateDynColumn("Mobile", False)
        CreateDynColumn("Fax", False)
        CreateDynColumn("Title", False)
        MarkColumnAsClickable(CreateDynColumn("Website", False), GridDevXViewBase.ClickableMode.Url)
        CreateDynColumn("CampaignName", "Campaign", False)
        CreateDynColumn("PreferredContactMode", "Contact mode", False).DisplayFormat.Format = New EnumFormatter(GetType(PreferredContactMode))
        CreateDynColumn("EmployeeName", "Employee", False)
        HideColumn("EmployeeName")
        UpdateDateUtcColumn(CreateDynColumn("AssignedUtc", "Assigned On", False))
        UpdateDateUtcColumn(CreateDynColumn("ClosedUtc", "Closed On", False))
        CreateDynColumn("LeadStage", "Lead Stage", False)
        CreateDynColumn("LeadQuality", "Lead Quality", False)
        CreateDynColumn("CampaignName", "Campaign", False)
        CreateDynColumn("LeadSource", "Lead Source", False)
        CreateDynColumn("Address1", "Address", False)
        CreateDynColumn("Address2", "Address 2", False)
        CreateDynColumn("City", False)
        CreateDynColumn("State", False)
        CreateDynColumn("ZipCode", "Zip", False)
        CreateDynColumn("Country", False)
        CreateDynColumn("CountryName", "Country Name", False)
        CreateDynColumn("LeadId", False).OptionsFilter.AllowFilter = False
        CreateDynColumn("OwnerName", "Owner", False)
        CreateAuditColumns()
        RestoreCustomColumns("Leads")
        MyBase.FixColumns()
    End Sub

    Protected Overrides Function GetColumnValues(ByVal column As DevExpress.XtraGrid.Columns.GridColumn) As Object()
        ' A column whose field name parses as a Guid is a custom field. Any other column returns
        ' Nothing, so the grid gets no value list for it.
        Dim id = BizUtils.ParseGuid(GridDevXViewBase.GetFieldInfo(column).Name)
        If id IsNot Nothing Then
            Dim fieldInfo = GlobalCache.Instance.GetLeadDetailFieldList(False).FirstOrDefault(Function(x) x.DetailFieldId = id.Value)

            ' Hierarchy drop-downs list every node sorted, with its full path joined by "/". For
            ' example, a child "East" under "Sales" shows as "Sales/East" and keeps the child's
            ' ID.
            If UserFieldsHelper.GetDatabaseFieldType(fieldInfo) = DatabaseFieldType.HierarchyDropDown Then
                Dim lst = GlobalCache.Instance.GetNamedObjectsAsHierarchy(fieldInfo.DetailFieldId)
                Return (From f In lst.AsSorted(False) Select FormattableGuids.Create(New NameWithId(String.Join("/", lst.FindFullPath(f)), f.ID))).Cast(Of Object)().ToArray()
            End If

            ' Other custom fields offer their fixed drop-down values, if they have any.
            If fieldInfo.DropDownValueList IsNot Nothing Then
                Return fieldInfo.DropDownValueList.Cast(Of Object)().ToArray
            End If
        End If

        Return Nothing
    End Function

    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of Global.WellaBex.BusinessLayer.ILegacyFieldInfo)
        ' The field list comes from the cache for this view's object type, LeadID.
        Return GlobalCache.Instance.GetObjectDetailFieldList(Me.ObjectTypeID).Cast(Of Global.WellaBex.BusinessLayer.ILegacyFieldInfo)()
    End Function

    ''' <summary>
    ''' With baseOnly set, nothing is bound here. Otherwise the stage, quality and source columns
    ''' bind to their lookup types, and the campaign and employee columns bind to cached lists.
    ''' </summary>
    Public Overrides Sub UpdateDropDownColumns(baseOnly As Boolean)
        If Not baseOnly Then
            BindGridColumn("LeadStageID", ObjectTypeID.LeadStageID)
            BindGridColumn("LeadQualityID", ObjectTypeID.LeadQualityID)
            BindGridColumn("LeadSourceID", ObjectTypeID.LeadSourceTypeID)
            BindGridColumn(Of Campaign)("CampaignID", GlobalCache.Instance.GetCampaignList())
            BindGridColumn(Of UserInfo)("EmployeeID", GlobalCache.Instance.GetUserListFull())
        End If
    End Sub

    '20090907 from Student_dvxListCtl
    Friend Sub OnFilterStatus(ByVal info As LeadSearchInfo)
        ' Only stores the criteria. They take effect the next time GetFilteredQuery runs.
        searchCriteria = info
    End Sub

    ' For nicer code to avoid calls with 8 empty parameters
    Private Function ListActionHelper() As LeadViewActionHelper
        ' Each call makes a new helper tied to this view, so no helper state is kept between
        ' commands.
        Dim alh As New LeadViewActionHelper
        alh.Control = Me
        Return alh
    End Function

    Protected Overrides Function GroupEdit() As Boolean
        Return ListActionHelper.GroupEdit()
    End Function

    ''' <summary>
    ''' Each command key goes to a helper action. ConvertLead is the only command whose result is
    ''' used, and Refetch runs only when it returns a lead.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Try
            Select Case e.Command.Key
                Case cmdConvertLead.Key
                    ' The list reloads, so the converted lead's row shows its new status.
                    Dim converted As Lead = ListActionHelper.ConvertLead()
                    If converted IsNot Nothing Then Refetch(converted)
                Case cmdLogActivity.Key
                    ListActionHelper.LogActivity()
                Case cmdMailMerge.Key
                    ListActionHelper.MailMerge()
                Case cmdEmail.Key
                    ListActionHelper.EmailContacts()
                Case cmdPrintLabels.Key
                    ListActionHelper.PrintLabels()
                Case cmdNewActivity.Key
                    ListActionHelper.NewTask()
                Case cmdNewMeeting.Key
                    ListActionHelper.NewMeeting()
                Case cmdExcelExport1.Key
                    ' The export table is disposed once the export call returns.
                    Using table = GetXlsExportTable("Leads", -1)
                        ActionHelper.ExportToXls(table, ParentForm)
                    End Using
            End Select
        Catch ex As Exception
            ' Any exception from a command is shown through the log service and not rethrown, so
            ' the view stays usable.
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            ' The folder name under which reports for this list are grouped.
            Return "Context_LeadList"
        End Get
    End Property
End Class
