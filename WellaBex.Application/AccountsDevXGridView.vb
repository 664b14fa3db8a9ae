' Shows accounts in a grid and turns the current account search criteria into a LINQ filter over
' the accounts view. The data provider's criteria object is read by GetFilteredQuery, which
' combines type, product, list-membership, free-text, custom-field, address and sharing conditions
' into one predicate. ApplySelect adds the permission conditions for shared accounts. FixColumns
' builds the fixed column set before the base class finishes the layout, and GetColumnValues
' supplies filter value lists for type, product, hierarchy and drop-down fields. Toolbar commands
' export the list or duplicate accounts and then refresh the dependent folders and views.
Imports System.Collections.Generic
Imports System.ComponentModel

Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Linq
Imports Janus.Windows

Imports System.Linq.Expressions
Imports WellaBex.LocalDb
Imports WellaBex.CommonData.MetaData

''' <summary>
''' Grid view for accounts whose saved layout is stored under the name given in the attribute; it
''' also answers the search-banner interface so the grid can be swapped for a prompt.
''' </summary>
<DefaultLayoutFileName("accountview")> _
Public Class AccountsDevXGridView
    Inherits GridDevXViewBase
    Implements ISearchResultBanners

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The account view offers a switch to contacts and a selected-items view, but hides the
        ' command that would reopen this same view.
        cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        cmdViewAccounts.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.[True]
    End Sub

#Region "Context_AccountList report"

    ''' <summary>
    ''' One exporter per view instance; the ExtraFieldExporter property hands out this same object
    ''' on every call.
    ''' </summary>
    Private ReadOnly _extraFieldExporter As New AccountsExtraFieldExporter()

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnDataProviderChanged()
        ' The Excel export button depends on the permission of the current data provider, so its
        ' visibility is recalculated each time the provider changes.
        MyBase.OnDataProviderChanged()
        ' output to excel (data from list)
        SetVisible(Me.cmdExcelExport, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))

    End Sub

    ''' <summary>
    ''' Exceptions from either command are caught and passed to the log service instead of reaching
    ''' the command bar.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Try
            Select Case e.Command.Key
                Case cmdExcelExport1.Key
                    ' The table is disposed once the export call returns.
                    Using table = GetXlsExportTable("Accounts", -1)
                        ActionHelper.ExportToXls(table, ParentForm)
                    End Using
                Case cmdDuplicate.Key
                    Dim helper As AccountViewActionHelper = ListActionHelper()
                    ' DuplicateWithUi returns the IDs of the accounts it created; the refresh
                    ' below runs only when at least one was created.
                    Dim ids = DuplicateWithUi(Of Account)(AddressOf helper.DuplicateAccount, AddressOf helper.CreateDuplicateForm)
                    If ids.Any Then
                        ' The accounts folder is invalidated first, then every dependent view gets
                        ' the new IDs in add mode so the copies show up without a full reload.
                        WellaBexApp.RootFolder.AccountsFolder.Invalidate(True)
                        WellaBexApp.RootFolder.UpdateViewsCascade(ids, BusinessObjectType.Account, ObjectUpdateMode.AddToView)
                    End If
            End Select
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.AccountID
        End Get
    End Property

    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveAccount
        End Get
    End Property

    ''' <summary>
    ''' Finds an account ID in the row keys. A Guid key is used first; otherwise the first string
    ''' longer than 30 characters that parses as a Guid is used, and strings that fail to parse are
    ''' skipped. With keys {"abc", a 36-character Guid string}, "abc" is too short and the second
    ''' key is parsed. With no usable key, the result is Nothing.
    ''' </summary>
    Private Shared Function ResolveAccount(ByVal keys As Object()) As Object
        Dim accountId As Guid = keys.OfType(Of Guid).FirstOrDefault
        If accountId = Guid.Empty Then
            For Each key As Object In keys
                If TypeOf key Is String Then
                    Dim s As String = CStr(key)
                    If s IsNot Nothing AndAlso s.Length > 30 Then
                        Try
                            accountId = New Guid(s)
                        Catch ex As Exception
                            Continue For
                        End Try
                        Exit For
                    End If
                End If
            Next
        End If
        If accountId <> Guid.Empty Then
            ' The cache fetch is limited to active accounts, so an inactive account resolves like
            ' an unknown one.
            Return GlobalCache.Instance.FetchActiveAccount(accountId, False)
        Else
            Return Nothing
        End If
    End Function


    ' detail sheet related to the list view
    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Context_AccountList"
        End Get
    End Property

    ''' <summary>
    ''' A new edit-mode form is built on each call, so callers own the instance they receive.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Dim form As DataForm = New AccountsDataForm(DataFormMode.Edit, True)
        form.Text = "Edit Accounts"
        Return form
    End Function
#End Region

    Public Overrides Function GetDetailFieldsList() As IEnumerable(Of ILegacyFieldInfo)
        ' Account detail fields are exposed through the legacy field interface the base grid
        ' expects.
        Return GlobalCache.Instance.GetAccountDetailFieldList.Cast(Of ILegacyFieldInfo)
    End Function

    Protected Overrides Function NeedBackgroundPrepareForFilter() As Boolean
        Return False
    End Function

    Protected Overrides Function GroupEdit() As Boolean
        ' A new helper is built for the call, so group edit shares no state with earlier commands.
        Return ListActionHelper.GroupEdit
    End Function

    ''' <summary>
    ''' Creates a fresh helper bound to this control; it holds no state across calls.
    ''' </summary>
    Private Function ListActionHelper() As AccountViewActionHelper
        Dim ha As New AccountViewActionHelper()
        ha.Control = Me
        Return ha
    End Function

    Protected Overrides Function ExportReportAddColumns() As System.Collections.Generic.IEnumerable(Of System.Collections.Generic.KeyValuePair(Of String, String))
        ' Both the AccountName and Account report columns are filled from the account's Name.
        Return New KeyValuePair(Of String, String)() {New KeyValuePair(Of String, String)("AccountName", "Name"), New KeyValuePair(Of String, String)("Account", "Name")}
    End Function

    Protected Overrides Function GetRowIndicatorImage(ByVal rowHandle As Integer) As System.Drawing.Image
        ' Every row gets the first image of the list; rowHandle is not used.
        Return images.Images(0)
    End Function

    ''' <summary>
    ''' Counts all rows of the accounts view with no criteria applied, so this is the unfiltered
    ''' total; the data context is disposed before the count is returned.
    ''' </summary>
    Protected Overrides Function GetFullRecordCount() As Integer
        Dim cnt As Integer
        Using context As ClarityGridDataContext = ClarityGridDataContext.CreateWrapped()
            cnt = Queryable.Count(Of AccountsView)(context.AccountsViews)
        End Using
        Return cnt
    End Function

    ''' <summary>
    ''' Builds one predicate that starts as True and is ANDed with a condition for each filled-in
    ''' criterion; empty or missing criteria add nothing. The cached account views are dropped first
    ''' so results come from the database.
    ''' </summary>
    Protected Overrides Function GetFilteredQuery(ByVal source As System.Linq.IQueryable) As System.Linq.IQueryable
        GlobalCache.Instance.DropCache(GetType(AccountsView))
        ' The cast assumes the provider's criteria are account criteria; without criteria the
        ' source is returned unfiltered.
        Dim acp As WellaBex.BusinessLayer.FindAccountsCriteria = CType(Me.DataProvider.ListCrit, WellaBex.BusinessLayer.FindAccountsCriteria)
        If acp Is Nothing Then
            Return source
        End If
        Dim anyValueAdded As Boolean
        Dim p As LinqPredicateBuilder(Of AccountsView) = New LinqPredicateBuilder(Of AccountsView)("Accounts")
        Dim query As Expression(Of Func(Of AccountsView, Boolean)) = p.[True]
        If (Not acp.Types Is Nothing) AndAlso (acp.Types.Length > 0) Then
            ' An account matches when at least one of its types is in the selected list; products
            ' below follow the same rule.
            query = query.[And](Of AccountsView)(Function(x) x.DbTypes.Any(Function(t) Me.AsLargeList(acp.Types).Contains(t.AccountTypeId)))
        End If
        If (Not acp.Products Is Nothing) AndAlso (acp.Products.Length > 0) Then
            query = query.[And](Of AccountsView)(Function(x) x.DbProducts.Any(Function(t) Me.AsLargeList(acp.Products).Contains(t.AccountProductId)))
        End If
        If Not acp.ListObject Is Nothing Then
            ' Both ID lists are converted to non-null arrays, so a missing list behaves like an
            ' empty one and adds no condition.
            Dim accountIds As Guid() = WellaBex.BusinessLayer.BizUtils.ToNonNullArray(acp.ListObject.IdList)
            Dim leadIds As Guid() = WellaBex.BusinessLayer.BizUtils.ToNonNullArray(acp.ListObject.LeadList)
            If accountIds.Any OrElse leadIds.Any Then
                If accountIds.Any AndAlso leadIds.Any Then
                    ' When both lists are given, an account qualifies by its own ID or by its lead
                    ' ID; rows without a lead ID can match only through the account list.
                    query = query.[And](Of AccountsView)(Function(x) Me.AsLargeList(accountIds).Contains(x.AccountId) OrElse x.LeadID.HasValue AndAlso Me.AsLargeList(leadIds).Contains(x.LeadID.Value))
                ElseIf accountIds.Any Then
                    query = query.[And](Of AccountsView)(Function(x) Me.AsLargeList(accountIds).Contains(x.AccountId))
                ElseIf leadIds.Any Then
                    query = query.[And](Of AccountsView)(Function(x) x.LeadID.HasValue AndAlso Me.AsLargeList(leadIds).Contains(x.LeadID.Value))
                End If
            End If
        End If
        If Not String.IsNullOrEmpty(acp.Search) Then
            ' The search is split on single spaces and each non-empty word must match the name,
            ' company phone or website. For "acme 555", both words must each appear in at least
            ' one of those columns; repeated spaces give empty words, which are skipped.
            Dim words As String() = acp.Search.Split(" "c)
            For Each s As String In words
                If Not String.IsNullOrEmpty(s) Then
                    query = query.[And](Of AccountsView)(Function(x) x.Name.Contains(s) OrElse x.CompanyPhone.Contains(s) OrElse x.Website.Contains(s))
                End If
            Next
        End If
        Dim accountInfo As WellaBex.BusinessLayer.AccountFullInfo = acp.Account
        If Not accountInfo.IsEmpty Then
            If Not acp.Account.Coords Is Nothing Then
                For Each co As WellaBex.BusinessLayer.ContactCoordInfo In acp.Account.Coords
                    If Not String.IsNullOrEmpty(co.Coord) Then
                        ' Each non-empty coordinate needs a stored coordinate of the same type
                        ' that contains the given text.
                        query = query.[And](Of AccountsView)(Function(x) x.DbCoords.Any(Function(cx) cx.CoordTypeID = co.CoordTypeID AndAlso cx.Coord.Contains(co.Coord)))
                    End If
                Next
            End If
            If Not acp.Account.DetailDatas Is Nothing Then
                For Each detail As WellaBex.BusinessLayer.AccountDetailData In acp.Account.DetailDatas
                    If detail.FieldValue.HasNonEmptyValue Then
                        ' With native custom fields, the predicate builder creates the whole
                        ' condition; if it returns Nothing, the field adds no filter.
                        If WellaBex.BusinessLayer.ConnectionManager.CustomFieldsNative Then
                            Dim sql As Expression(Of Func(Of AccountsView, Boolean)) = p.AddCustomFieldValue(detail, detail.FieldValue)
                            If Not sql Is Nothing Then
                                query = query.[And](Of AccountsView)(sql)
                            End If
                        Else
                            Dim separator As String
                            ' The match rule picks the separator for multi-value fields: a newline
                            ' for match-at-least-one and a comma for match-all-exactly. Any other
                            ' rule gets a direct comparison instead.
                            Select Case WellaBex.BusinessLayer.UserFieldsHelper.DatabaseFieldMatchRule(detail)
                                Case WellaBex.CommonData.UserDefinedFieldMatchRule.MatchAtLeastOne
                                    separator = Environment.NewLine
                                Case WellaBex.CommonData.UserDefinedFieldMatchRule.MatchAllExactly
                                    separator = ","
                                Case Else
                                    separator = Nothing
                                    If WellaBex.BusinessLayer.ConnectionManager.CustomFieldsExplicit Then
                                        ' With explicit custom fields the typed column is
                                        ' compared: date first, then numeric, otherwise text must
                                        ' equal exactly.
                                        If detail.FieldValue.[Date].HasValue Then
                                            query = query.[And](Of AccountsView)(Function(x) x.DbDetailDatas.Any(Function(c) c.AccountDetailFieldId = detail.DetailFieldId AndAlso c.DateData.HasValue AndAlso c.DateData.Value = detail.FieldValue.[Date].Value))
                                        ElseIf detail.FieldValue.Numeric.HasValue Then
                                            query = query.[And](Of AccountsView)(Function(x) x.DbDetailDatas.Any(Function(c) c.AccountDetailFieldId = detail.DetailFieldId AndAlso c.NumericData.HasValue AndAlso c.NumericData.Value = detail.FieldValue.Numeric.Value))
                                        Else
                                            query = query.[And](Of AccountsView)(Function(x) x.DbDetailDatas.Any(Function(c) c.AccountDetailFieldId = detail.DetailFieldId AndAlso c.Data = detail.FieldValue.Data))
                                        End If
                                    Else
                                        ' Without explicit custom fields, the stored text must
                                        ' equal the legacy value exactly.
                                        query = query.[And](Of AccountsView)(Function(x) x.DbDetailDatas.Any(Function(c) c.AccountDetailFieldId = detail.DetailFieldId AndAlso c.Data = detail.LegacyData))
                                    End If
                                    Exit Select
                            End Select
                            If Not String.IsNullOrEmpty(separator) Then
                                ' The legacy value is split on the separator, and each part
                                ' matches stored data that equals it, starts with it, ends with it
                                ' or holds it between separators. With separator "," and stored
                                ' "red,blue,green", the part "blue" matches through the ",blue,"
                                ' check. The parts are ORed, so any one matching part is enough.
                                Dim strArray As String() = detail.LegacyData.Split(separator.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                                ' orQuery starts as False, so it must only be ANDed when at least
                                ' one value was added; anyValueAdded tracks that, otherwise an empty split
                                ' would exclude every account.
                                Dim orQuery As Expression(Of Func(Of AccountsView, Boolean)) = PredicateBuilder.[False](Of AccountsView)()
                                ' The flag is declared once for the whole method, so it is reset
                                ' for each detail field to keep an earlier field's result from
                                ' carrying over.
                                anyValueAdded = False
                                For Each s As String In strArray
                                    If Not String.IsNullOrEmpty(s) Then
                                        orQuery = orQuery.[Or](Of AccountsView)(Function(x) x.DbDetailDatas.Any(Function(c) c.AccountDetailFieldId = detail.DetailFieldId AndAlso (c.Data = s OrElse c.Data.StartsWith(s & separator) OrElse c.Data.EndsWith(separator & s) OrElse c.Data.Contains(separator & s & separator))))
                                        anyValueAdded = True
                                    End If
                                Next
                                If anyValueAdded Then
                                    query = query.[And](Of AccountsView)(orQuery)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            Dim info As WellaBex.BusinessLayer.AccountClassInfo = acp.Account.Info
            ' The core-name criterion is applied twice: here against Name and below against
            ' CoreName, so both columns must contain it.
            If Not String.IsNullOrEmpty(info.CoreName) Then
                query = query.[And](Of AccountsView)(Function(x) x.Name.Contains(info.CoreName))
            End If
            If Not String.IsNullOrEmpty(info.CompanyPhone) Then
                query = query.[And](Of AccountsView)(Function(x) x.CompanyPhone.Contains(info.CompanyPhone))
            End If
            If Not String.IsNullOrEmpty(info.Address1) Then
                query = query.[And](Of AccountsView)(Function(x) x.Address1.Contains(info.Address1))
            End If
            If Not String.IsNullOrEmpty(info.Address2) Then
                query = query.[And](Of AccountsView)(Function(x) x.Address2.Contains(info.Address2))
            End If
            If Not String.IsNullOrEmpty(info.City) Then
                query = query.[And](Of AccountsView)(Function(x) x.City.Contains(info.City))
            End If
            If Not String.IsNullOrEmpty(info.Zipcode) Then
                query = query.[And](Of AccountsView)(Function(x) x.ZipCode.Contains(info.Zipcode))
            End If
            If Not String.IsNullOrEmpty(info.State) Then
                query = query.[And](Of AccountsView)(Function(x) x.State.Contains(info.State))
            End If
            If Not String.IsNullOrEmpty(info.Country) OrElse Not String.IsNullOrEmpty(info.CountryName) Then
                ' Country matches on either the code or the name, and each side counts only when
                ' that criterion value is non-empty.
                query = query.[And](Of AccountsView)(Function(x) (x.Country = info.Country AndAlso Not String.IsNullOrEmpty(info.Country)) OrElse (x.CountryName = info.CountryName AndAlso Not String.IsNullOrEmpty(info.CountryName)))
            End If
            If Not String.IsNullOrEmpty(info.CoreName) Then
                query = query.[And](Of AccountsView)(Function(x) x.CoreName.Contains(info.CoreName))
            End If
            If Not String.IsNullOrEmpty(info.BranchName) Then
                query = query.[And](Of AccountsView)(Function(x) x.BranchName.Contains(info.BranchName))
            End If
            If Not String.IsNullOrEmpty(info.Description) Then
                query = query.[And](Of AccountsView)(Function(x) x.Description.Contains(info.Description))
            End If
            If info.LeadSourceID <> Guid.Empty Then
                query = query.[And](Of AccountsView)(Function(x) x.LeadSourceID.HasValue AndAlso (x.LeadSourceID.Value = info.LeadSourceID))
            End If
            Dim ownerId As Guid = info.OwnerId
            ' An owner filter is applied only for a real ID: the empty Guid and the non-existing
            ' marker both mean no owner filter.
            If (ownerId <> Guid.Empty) AndAlso (ownerId <> BizUtils.NonExistingGuid) Then
                query = query.[And](Of AccountsView)(Function(x) x.OwnerID = ownerId)
            End If
            If Not String.IsNullOrEmpty(info.Website) Then
                query = query.[And](Of AccountsView)(Function(x) x.Website = info.Website)
            End If
            If info.IsShared Then
                ' Shared searches keep only rows flagged private, then narrow them by the sharing
                ' permissions if any are given.
                query = query.[And](Of AccountsView)(Function(x) x.IsPrivate.HasValue AndAlso (x.IsPrivate.Value = True))
                If acp.Account.SharedWith.HasValue Then
                    ' The object type ID doubles as the permission ID that is checked in the
                    ' permission rows.
                    query = Me.ApplySelect(acp.Account.SharedWith.Value, query, CType(ObjectTypeID, Guid))
                End If
            End If
        End If
        If (Not acp.AdditionalIdList Is Nothing) AndAlso (acp.AdditionalIdList.Count > 0) Then
            ' The additional IDs are ORed onto the whole predicate, so those accounts appear even
            ' when they fail every other condition.
            query = query.[Or](Of AccountsView)(Function(x) Me.AsLargeList(acp.AdditionalIdList.ToArray).Contains(x.AccountId))
        End If
        Return CType(source, IQueryable(Of AccountsView)).Where(query)
    End Function

    ''' <summary>
    ''' Adds one condition per resolved permission argument: the account needs an enabled permission
    ''' row for that user and permission whose argument is missing, empty or equal to the argument's
    ''' own.
    ''' </summary>
    Private Function ApplySelect(ByVal s As WellaBex.BusinessLayer.SharedPermissionIds, ByVal expr As Expression(Of Func(Of AccountsView, Boolean)), ByVal usePermissionId As Guid) As Expression(Of Func(Of AccountsView, Boolean))
        Dim anyArgument As Boolean
        Dim query As Expression(Of Func(Of AccountsView, Boolean))
        query = expr
        For Each arg As CObjectPermissionArgument In s.ResolvePermissions
            query = query.[And](Of AccountsView)(Function(x) x.AccountPermissions.Any(Function(p) p.UserID = arg.UserId AndAlso p.PermissionID = usePermissionId AndAlso (Not p.ArgumentID.HasValue OrElse p.ArgumentID.Value = Guid.Empty OrElse p.ArgumentID.Value = arg.ArgumentId) AndAlso p.Enabled = CByte(1)))
            anyArgument = True
        Next
        ' When no argument was resolved, accounts where the current user holds an enabled row for
        ' this permission are excluded instead.
        If Not anyArgument Then
            query = query.[And](Of AccountsView)(Function(x) Not x.AccountPermissions.Any(Function(p) p.UserID = ConnectionManager.UserId AndAlso p.PermissionID = usePermissionId AndAlso p.Enabled = CByte(1)))
        End If
        Return query
    End Function

    ''' <summary>
    ''' Supplies the value list for a column's filter, keyed by the Guid in the column's field name;
    ''' columns without a Guid name or without a known list get Nothing.
    ''' </summary>
    Protected Overrides Function GetColumnValues(ByVal column As DevExpress.XtraGrid.Columns.GridColumn) As Object()
        Dim fieldId As Guid? = BizUtils.ParseGuid(GetFieldInfo(column).Name)
        If fieldId.HasValue Then
            ' The two multi-type pseudo-fields list all account types or products, sorted and
            ' wrapped with their IDs.
            If fieldId.Value = AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES Then
                Return GlobalCache.Instance.GetAccountTypeList().AsSorted(False).Select(Function(x) CObj(FormattableGuids.Create(New NameWithId(x)))).ToArray()
            End If
            If fieldId.Value = AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS Then
                Return GlobalCache.Instance.GetAccountProductList().AsSorted(False).Select(Function(x) CObj(FormattableGuids.Create(New NameWithId(x)))).ToArray()
            End If
            Dim field As WellaBex.BusinessLayer.AccountDetailFieldInfo = GlobalCache.Instance.GetAccountDetailFieldList().FirstOrDefault(Function(x) x.DetailFieldId = fieldId.Value)
            If field IsNot Nothing Then
                If UserFieldsHelper.GetDatabaseFieldType(field) = DatabaseFieldType.Hierarchy Then
                    Dim hierarchy As HierarchyNamed(Of NamedObject) = GlobalCache.Instance.GetNamedObjectsAsHierarchy(field.FieldID)
                    ' Hierarchy entries show their full path joined with "/", so a node under
                    ' parent A named B appears as "A/B" while keeping its own ID.
                    Return hierarchy.AsSorted(False).Select(Function(x) FormattableGuids.Create(New NameWithId(String.Join(Of NamedObject)("/", hierarchy.FindFullPath(x)), x.ID))).Cast(Of Object)().ToArray()
                End If
                If field.DropDownValueList IsNot Nothing Then
                    Return field.DropDownValueList.Cast(Of Object)().ToArray()
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the fixed columns first, then restores the user's custom columns, and then lets the
    ''' base class finish the layout; the base call comes last so it sees the full set.
    ''' </summary>
    Protected Overrides Sub FixColumns()
        Dim columnGridTo As DevExpress.XtraGrid.Columns.GridColumn
        Dim columnBranchTo As DevExpress.XtraGrid.Columns.GridColumn
        Dim columnOwnerTo As DevExpress.XtraGrid.Columns.GridColumn
        Dim dynColumn As DevExpress.XtraGrid.Columns.GridColumn
        dynColumn = CreateDynColumn("Name", True)

        CreateDynColumn("CompanyPhone", "Phone", True)

        ' Name ascending becomes the default sort only when the restored layout has no sort of its
        ' own.
        If Me.GridView.SortInfo.Count = 0 Then
            Me.GridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(dynColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        End If

        ' Website cells open as URLs when clicked.
        MarkColumnAsClickable(CreateDynColumn("Website", True), GridDevXViewBase.ClickableMode.Url)

        CreateDynColumn("Address1", "Address", False)
        CreateDynColumn("Address2", "Address 2", False)
        CreateDynColumn("City", False)
        CreateDynColumn("State", False)
        CreateDynColumn("ZipCode", "Zip", False)

        ' audit fields
        CreateAuditColumns()

        columnOwnerTo = CreateDynColumn("OwnerName", "Owner", False)
        CreateDynColumn("Country", "Country Code", False)
        columnBranchTo = CreateDynColumn("BranchName", "Site", False)
        CreateDynColumn("LeadSourceName", "Lead Source", False)

        ' The account ID column exists for lookups but can never be shown.
        columnGridTo = CreateDynColumn("AccountId", False)
        MakeNeverVisible(columnGridTo)
        CreateDynColumn("CoreName", "Name (no site)", False)
        CreateDynColumn("AccountNumber", "Account Number", False)

        Me.RestoreCustomColumns("Accounts")
        MyBase.FixColumns()

    End Sub

    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        ' Items that are not Account objects are dropped by the type filter before wrapping.
        Return New WellaBex.BusinessLayer.Accounts(obj.OfType(Of WellaBex.BusinessLayer.Account), False)
    End Function

    Public Overrides ReadOnly Property ObjectType() As ObjectType
        Get
            Return ObjectType.Account
        End Get
    End Property

    ''' <summary>
    ''' Left empty, so no grid refetch is run from this view after an edit.
    ''' </summary>
    Protected Overrides Sub RefetchGridAfterEdit()
    End Sub

#Region "ISearchResultBanners Members"

    ''' <summary>
    ''' The banner and the grid are shown as alternatives; the getter reports only the banner's
    ''' state.
    ''' </summary>
    Public Property ShowDoYourSearchBanner() As Boolean Implements ISearchResultBanners.ShowDoYourSearchBanner
        Get
            Return lblDoYoursearchBanner.Visible
        End Get
        Set(ByVal value As Boolean)
            lblDoYoursearchBanner.Visible = value
            Me.GridEX.Visible = Not value
        End Set
    End Property
#End Region

    Protected Overrides Function OkToDelete(ByVal obj As Object) As Boolean
        ' The object must be an Account; the delete rule for the account object type decides.
        Return BusinessLayer.Settings.OkToDelete(ObjectTypeID, CType(obj, BusinessLayer.Account))
    End Function

    Private Sub AccountsUnboundGridEXView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldExporter
        End Get
    End Property

End Class
