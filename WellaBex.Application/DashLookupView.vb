' Runs the sales dashboard lookup: three filter combos (status, region-and-user, period) feed
' DoSearch, which builds a Sales.FindSalesCriteria and starts the background worker. DoSearch
' saves the criteria through the dashboards folder's state serializer, resolves the dates,
' publishes the criteria in the shared DashSearch, then starts the fetch. DoWorkInner returns True
' as the result. OnSearchCompleted hands that result to LoadFolder and re-enables the combos,
' which DoSearch disabled. DashCheckedNamesCombo is a checked drop-down over NameWithId rows whose
' checked values are Guids.
Imports WellaBex.BusinessLayer
Imports WellaBex.LocalDb
Imports WellaBex.WinControls.Skins
Imports System.ComponentModel

Friend Class DashLookupView
    Inherits TextCategoryLookupView(Of Sale, SaleSearchInfo)

    ''' <summary>
    ''' Shared by every instance; holds the last criteria after ResolveDate, set just before the
    ''' background fetch starts.
    ''' </summary>
    Public Shared DashSearch As Sales.FindSalesCriteria

#Region " Controls "

    ''' <summary>
    ''' termCombo lists sale statuses; saleRegionCombo lists each region followed by its users, so
    ''' its checked Ids mix region and user Ids.
    ''' </summary>
    Private termCombo As New CheckedNamesCombo
    Private saleRegionCombo As New CheckedNamesCombo
    Private periodCombo As New ValueComboBox

#End Region

    ''' <summary>
    ''' A fresh Guid per run, used as the Id of the "--unassigned to regions--" header row, which is
    ''' then treated like a region Id in DoSearch.
    ''' </summary>
    Private Shared ReadOnly UNASSIGNED_USERS As Guid = Guid.NewGuid
    ''' <summary>
    ''' Ids of every region, including regions without users, plus the unassigned header when added;
    ''' DoSearch uses it to tell checked regions from checked users.
    ''' </summary>
    Private allRegionIDs() As Guid
    ''' <summary>
    ''' DoSearch matches the selected period by comparing its value text to these Names, so the
    ''' Names act as keys and the random Ids are not used for matching.
    ''' </summary>
    Private itemAll As New NameWithId("All", Guid.NewGuid())
    Private itemWeek As New NameWithId("Week", Guid.NewGuid())
    Private itemMonth As New NameWithId("Month", Guid.NewGuid())
    Private itemQuarter As New NameWithId("Quarter", Guid.NewGuid())
    Private itemYear As New NameWithId("Year", Guid.NewGuid())
    Private itemLastWeek As New NameWithId("Last Week", Guid.NewGuid())
    Private itemLastMonth As New NameWithId("Last Month", Guid.NewGuid())
    Private itemLastQuarter As New NameWithId("Last Quarter", Guid.NewGuid())
    Private itemLastYear As New NameWithId("Last Year", Guid.NewGuid())
    ''' <summary>
    ''' Remembered between "All" searches so the date dialog reopens with the last chosen range.
    ''' </summary>
    Private dashboardStartDate, dashboardEndDate As DateTime

    Protected Overrides Function GetNumberOfLinqDomainRecord() As Integer
        Return 0
    End Function

    Protected Overrides Function CreateDataForm() As DataForm
        Dim dashboardsDataForm As New DashboardsDataForm(DataFormMode.AddNew)
        dashboardsDataForm.uipBottom.Closed = True
        Return dashboardsDataForm
    End Function

    ''' <summary>
    ''' Opens the dashboards form and searches only when it closes with OK.
    ''' </summary>
    Private Sub btnAdvancedSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SkinObject.CommandAdvancedSearch
        Using frm As DataForm = CreateDataForm()
            If frm.ShowDialog(SkinObject.Skin.FindForm) = DialogResult.OK Then
                DoSearch()
            End If
        End Using
    End Sub

    Protected Overrides Function CreateNewObject(ByVal mode As BusinessLayer.NewObjectMode) As Sale
        Return Sale.NewSale()
    End Function

    ''' <summary>
    ''' Does nothing without a connection, leaving the combos as they were.
    ''' </summary>
    Protected Overrides Sub UpdateLookupInner()
        If ConnectionManager.IsConnection Then
            termCombo.SetItems(Of NamedObject)(GlobalCache.Instance.GetNamedObjects(WellaBex.CommonData.ObjectTypeID.SaleStatus))

            Dim list = GlobalCache.Instance.GetSaleRegions.ToList()
            Dim list2 = New List(Of NameWithId)

            ' Regions are sorted by name and only those with users get rows; e.g. North (users B,
            ' A) and empty South give rows North, A, B, while South still reaches allRegionIDs
            ' through list.
            For Each region In list.OrderBy(Function(x) x.Name)
                Dim users = GlobalCache.Instance.GetSalesUsers(region.Id).ToArray()
                If users.Any() Then
                    list2.Add(region)
                    For Each user In users.Select(Function(x) New NameWithId(x)).OrderBy(Function(x) x.Name)
                        list2.Add(user)
                    Next
                End If
            Next

            ' Guid.Empty fetches users with no region; the header row is added only when some
            ' region row exists, otherwise these users appear alone.
            Dim unassigned = GlobalCache.Instance.GetSalesUsers(Guid.Empty).ToArray()
            If unassigned.Any() Then
                If list2.Count > 0 Then
                    Dim name = New NameWithId("--unassigned to regions--", UNASSIGNED_USERS)
                    list2.Add(name)
                    list.Add(name)
                End If
                For Each user In unassigned.Select(Function(x) New NameWithId(x)).OrderBy(Function(x) x.Name)
                    list2.Add(user)
                Next
            End If

            allRegionIDs = list.Select(Function(x) x.Id).ToArray()
            saleRegionCombo.SetItems(list2.ToArray())
        End If
    End Sub

    ''' <summary>
    ''' Ignores the criteria and reports True, which OnSearchCompleted passes to LoadFolder.
    ''' </summary>
    Protected Overrides Sub DoWorkInner(ByVal e As DoWorkEventArgs)
        Dim criteria As Sales.FindSalesCriteria = e.Argument
        e.Result = True
    End Sub

    ''' <summary>
    ''' Checks are cleared only if the region combo is still enabled, which happens after an
    ''' object-driven search since DoSearch leaves the combos enabled on that path; all three combos
    ''' are re-enabled in any case.
    ''' </summary>
    Protected Overrides Sub OnSearchCompleted(ByVal result As Object, ByVal success As Boolean)
        If result IsNot Nothing AndAlso success Then
            If saleRegionCombo.Enabled Then
                saleRegionCombo.UncheckAll()
                termCombo.UncheckAll()
            End If
            LoadFolder(result, True)
        End If
        saleRegionCombo.Enabled = True
        termCombo.Enabled = True
        periodCombo.Enabled = True
    End Sub

    Protected Overrides Function GetFolder() As ApplicationFolder
        Return WellaBexApp.RootFolder.DashboardsFolder
    End Function

    ''' <summary>
    ''' Places the status, region and period combos in the skin, the period on "Month"; the advanced
    ''' search button stays (it opens the dashboards form, see btnAdvancedSearch_Click).
    ''' </summary>
    Public Overloads Sub Init(ByVal skin As ILookupTextWithCategories)
        Init(skin, Nothing)

        periodCombo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        periodCombo.Items = New NameWithId() {itemAll, itemWeek, itemMonth, itemQuarter, itemYear, itemLastWeek, itemLastMonth, itemLastQuarter, itemLastYear}
        ' Index 2 is itemMonth in the array set above.
        periodCombo.Combo.SelectedIndex = 2 '"Month"

        skin.PlaceCategories(New Control() {termCombo, saleRegionCombo, periodCombo}, New String() {"Status", "Region", "Period"})
        WellaBexApp.MainForm.VisualStyleManager.AddControl(periodCombo, True)
    End Sub

    Protected Overrides Sub UpdateLabel()
    End Sub

    ''' <summary>
    ''' While a fetch is running, the request is stored in nextSearch and nextUseCombos and the
    ''' fetch is cancelled instead of starting a second one.
    ''' </summary>
    Protected Overrides Sub DoSearch(ByVal data As TextCategoryLookupView(Of Sale, SaleSearchInfo).SearchData, _
                                           ByVal useCombos As Boolean)
        If bgFetch.IsBusy Then
            nextSearch = data
            nextUseCombos = useCombos
            bgFetch.CancelAsync()
        Else
            Dim criteria As New Sales.FindSalesCriteria() With {.Search = data.Text}
            ' The combos stay disabled until OnSearchCompleted runs or the "All" dialog is
            ' cancelled.
            If Not data.IsObjectSet Then
                termCombo.Enabled = False
                saleRegionCombo.Enabled = False
                periodCombo.Enabled = False
                If useCombos Then
                    criteria.StatusIDs = termCombo.SelectedIds
                    Dim regions = saleRegionCombo.SelectedIds
                    If regions IsNot Nothing AndAlso regions.Count > 0 Then
                        ' Checked regions are expanded to their users, and other checked Ids
                        ' (single users) are added as they are; e.g. checking North and user X
                        ' yields North's users plus X, with the HashSet dropping duplicates.
                        Dim userIds As New HashSet(Of Guid)(GlobalCache.Instance.GetUserIdsByGroups(regions.Intersect(allRegionIDs)))
                        For Each unassign In regions.Except(allRegionIDs)
                            userIds.Add(unassign)
                        Next
                        criteria.SalePersons = userIds.ToArray()
                    End If

                    If criteria.StatusIDs IsNot Nothing OrElse criteria.SalePersons IsNot Nothing Then
                        ' If we add additional criteria, override text for combine
                        criteria.Search = Nothing
                    End If
                End If
            Else
                ' A chosen object supplies status and region directly, ignoring the combos.
                criteria.StatusIDs = data.Obj.Status
                criteria.SalePersons = GlobalCache.Instance.GetUserIdsByGroups(data.Obj.Region)
            End If
            lastToSearch = If(data.IsObjectSet, SkinObject.Text, data.Text)

            ' "All" asks for an explicit range; cancelling the dialog re-enables the combos and
            ' returns before the criteria are saved or the fetch starts.
            Select Case periodCombo.Combo.SelectedItem.Value.ToString()
                Case itemAll.Name
                    criteria.DateSearchMode = "A"
                    Using datafom As DataForm = CreateDataForm()
                        Dim form2 As DashboardsDataForm = DirectCast(datafom, DashboardsDataForm)
                        form2.start_date = Me.dashboardStartDate
                        form2.end_date = Me.dashboardEndDate
                        If datafom.ShowDialog(Me.SkinObject.Skin.FindForm) = DialogResult.OK Then
                            Me.dashboardStartDate = form2.start_date
                            Me.dashboardEndDate = form2.end_date
                        Else
                            termCombo.Enabled = True
                            saleRegionCombo.Enabled = True
                            periodCombo.Enabled = True
                            Return
                        End If
                        criteria.DateMin = form2.start_date
                        criteria.DateMax = form2.end_date
                    End Using
                Case itemWeek.Name
                    criteria.DateSearchMode = "W"
                Case itemMonth.Name
                    criteria.DateSearchMode = "M"
                Case itemQuarter.Name
                    criteria.DateSearchMode = "Q"
                Case itemYear.Name
                    criteria.DateSearchMode = "Y"
                Case itemLastWeek.Name
                    criteria.DateSearchMode = "LW"
                Case itemLastMonth.Name
                    criteria.DateSearchMode = "LM"
                Case itemLastQuarter.Name
                    criteria.DateSearchMode = "LQ"
                Case itemLastYear.Name
                    criteria.DateSearchMode = "LY"
            End Select

            ' Saved before ResolveDate, so the stored state is taken before date resolution.
            Dim helper = WellaBexApp.RootFolder.DashboardsFolder.GetStateSerializer
            helper.Save(criteria)

            criteria.ResolveDate()
            DashSearch = criteria

            bgFetch.RunWorkerAsync(criteria)
        End If
    End Sub

End Class

''' <summary>
''' Checked drop-down whose rows are a check box, a name and a hidden ID, and whose checked values
''' come back as Guids.
''' </summary>
Friend Class DashCheckedNamesCombo
    Inherits Janus.Windows.GridEX.EditControls.CheckedComboBox

    Private _items As NameWithId()

    ''' <summary>
    ''' Wraps each item in a NameWithId and defers to the array overload.
    ''' </summary>
    Public Sub SetItems(Of T As IHasId)(ByVal items As IEnumerable(Of T))
        SetItems(items.Select(Function(x) New NameWithId(x)).ToArray)
    End Sub

    ''' <summary>
    ''' Keeps the items, rebuilds every row as unchecked with name and Id, then clears any earlier
    ''' checks.
    ''' </summary>
    Public Sub SetItems(ByVal items As NameWithId())
        Me._items = items
        Me.DropDownList.BoundMode = Janus.Windows.GridEX.BoundMode.Bound
        Me.DropDownList.ClearItems()
        For Each item As NameWithId In items
            Me.DropDownList.AddItem(New Object() {False, item.Name, item.Id})
        Next
        Me.UncheckAll()
    End Sub

    Public ReadOnly Property SelectedIds() As Guid()
        Get
            ' Returns Nothing rather than an empty array when no values are checked.
            If Me.CheckedValues Is Nothing Then
                Return Nothing
            End If
            Return (From v In CType(Me.CheckedValues, Object()) Select DirectCast(v, Guid)).ToArray()
        End Get
    End Property

    ''' <summary>
    ''' The value member is the hidden ID column, which is why CheckedValues can be cast to Guid in
    ''' SelectedIds.
    ''' </summary>
    Public Sub New()
        Dim colName As Janus.Windows.GridEX.GridEXColumn

        With Me.DropDownList
            Dim colSelector As Janus.Windows.GridEX.GridEXColumn = .[Columns].Add("selector", Janus.Windows.GridEX.ColumnType.Text, Janus.Windows.GridEX.EditType.NoEdit)
            colSelector.ActAsSelector = True
            colSelector.AllowSize = False
            colSelector.ColumnType = Janus.Windows.GridEX.ColumnType.CheckBox
            colSelector.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Bound

            colSelector.Width = 20

            colName = .[Columns].Add("Name", Janus.Windows.GridEX.ColumnType.Text, Janus.Windows.GridEX.EditType.NoEdit)
            colName.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Unbound
            colName.DataMember = "Name"
            colName.AllowSize = False

            .[Columns].Add("ID", Janus.Windows.GridEX.ColumnType.Text, Janus.Windows.GridEX.EditType.NoEdit).Visible = False

            Me.DropDownValueMember = "ID"
            Me.DropDownDisplayMember = "Name"
        End With
    End Sub

    ''' <summary>
    ''' Matches the list to the combo's width, giving the name column whatever the 20-pixel selector
    ''' leaves; e.g. 200 wide gives a 180-wide name column.
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        DropDownList.Width = Me.Width
        DropDownList.Columns(1).Width = DropDownList.Width - DropDownList.Columns(0).Width
        MyBase.OnDropDown(e)
    End Sub

End Class
