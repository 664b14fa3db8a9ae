' A sales lookup panel with three filter combos (status, region/person and period) that searches
' sales on a background worker. UpdateLookupInner fills the status and region combos from the
' global cache, and Init places them with the period combo in the skin. DoSearch turns the text or
' a set object plus the combo choices into a FindSalesCriteria, saves it and starts bgFetch.
' DoWorkInner runs the query on the worker thread, and OnSearchCompleted loads the result into the
' folder and re-enables the combos that DoSearch disabled. If a search is already running,
' DoSearch stores the request and cancels the running one instead of starting another.
Imports WellaBex.BusinessLayer

Partial Class SalesLookupView
    Inherits TextCategoryLookupView(Of Sale, SaleSearchInfo)

    Private termCombo As New CheckedNamesCombo
    Private saleRegionCombo As New CheckedNamesCombo
    Private periodCombo As New ValueComboBox

    ''' <summary>
    ''' Never assigned here, so it holds Guid.Empty, the same key used to fetch users who have no
    ''' region.
    ''' </summary>
    Private Shared ReadOnly UNASSIGNED_USERS As Guid
    ''' <summary>
    ''' IDs of every region entry offered in the region combo; DoSearch uses it to tell group
    ''' entries from individual people.
    ''' </summary>
    Private allRegionIDs As Guid()

#Region " Lookup Items constants "
    ''' <summary>
    ''' Each instance gets fresh random IDs, so DoSearch matches the chosen period by its Name, not
    ''' its Id.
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
#End Region

    Protected Overrides Function GetNumberOfLinqDomainRecord() As Integer
        Using db As WellaBex.BusinessLayer.Linq.ClarityGridDataContext = WellaBex.BusinessLayer.Linq.ClarityGridDataContext.CreateWrapped()
            Return db.OrdersViews.Count()
        End Using
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If termCombo IsNot Nothing Then
                termCombo.Dispose()
            End If
            If periodCombo IsNot Nothing Then
                periodCombo.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Function CreateNewObject(ByVal mode As WellaBex.BusinessLayer.NewObjectMode) As WellaBex.BusinessLayer.Sale
        Return WellaBex.BusinessLayer.Sale.NewSale
    End Function

    Protected Overrides Sub UpdateLookupInner()
        MyBase.UpdateLookupInner()

        ' Without a connection the combos keep whatever items they already had.
        If Not WellaBex.BusinessLayer.ConnectionManager.IsConnection Then Return

        termCombo.SetItems(Of WellaBex.BusinessLayer.NamedObject)(WellaBex.BusinessLayer.GlobalCache.Instance.GetNamedObjects(WellaBex.CommonData.ObjectTypeID.SaleStatus))

        ' Builds one flat list: regions sorted by name, each followed by its users sorted by name;
        ' regions with no users are left out of the combo but stay in regions and so in
        ' allRegionIDs.
        Dim regions As List(Of NameWithId) = WellaBex.BusinessLayer.GlobalCache.Instance.GetSaleRegions().ToList()
        Dim tempusers As List(Of NameWithId) = New List(Of NameWithId)()
        For Each region As NameWithId In regions.OrderBy(Function(x) x.Name)
            Dim users As UserInfo() = WellaBex.BusinessLayer.GlobalCache.Instance.GetSalesUsers(region.Id).ToArray()
            If users.Any Then
                tempusers.Add(region)
                For Each person As NameWithId In users.Select(Function(x) New NameWithId(x)).OrderBy(Function(x) x.Name)
                    tempusers.Add(person)
                Next
            End If
        Next

        ' The "unassigned" header is added only when other entries exist; if every user lacks a
        ' region, they are listed with no header and no extra group ID.
        Dim unassignedUsers As UserInfo() = WellaBex.BusinessLayer.GlobalCache.Instance.GetSalesUsers(Guid.Empty).ToArray()
        If unassignedUsers.Any Then
            If tempusers.Count > 0 Then
                Dim n As NameWithId = New NameWithId("--unassigned to regions--", UNASSIGNED_USERS)
                tempusers.Add(n)
                regions.Add(n)
            End If
            For Each person As NameWithId In unassignedUsers.Select(Function(x) New NameWithId(x)).OrderBy(Function(x) x.Name)
                tempusers.Add(person)
            Next
        End If
        ' Includes the unassigned header's ID when it was added, so DoSearch expands it as a
        ' group.
        allRegionIDs = regions.Select(Function(x) x.Id).ToArray
        saleRegionCombo.SetItems(tempusers.ToArray)
    End Sub

    Protected Overrides Sub DoWorkInner(ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim criteria As Sales.FindSalesCriteria = CType(e.Argument, Sales.FindSalesCriteria)
        e.Result = WellaBex.BusinessLayer.Sales.GetSales(criteria)
    End Sub

    ''' <summary>
    ''' DoSearch disables the combos for non-object searches, so checks are cleared here only when
    ''' they stayed enabled, as after a search from a set object; the combos are re-enabled whether
    ''' or not the search succeeded.
    ''' </summary>
    Protected Overrides Sub OnSearchCompleted(ByVal result As Object, ByVal success As Boolean)
        If result IsNot Nothing Then
            If success Then
                If saleRegionCombo.Enabled Then
                    saleRegionCombo.UncheckAll()
                    termCombo.UncheckAll()
                End If
                LoadFolder(result, True)
            End If
        End If

        saleRegionCombo.Enabled = True
        termCombo.Enabled = True
        periodCombo.Enabled = True
    End Sub

    Protected Overrides Function GetFolder() As ApplicationFolder
        Return WellaBexApp.RootFolder.SalesFolder
    End Function

    ''' <summary>
    ''' The sales form as an advanced search dialog, as the other lookups make theirs (Init hides the button that opens it).
    ''' </summary>
    Protected Overrides Function CreateDataForm() As DataForm
        ' Reuses the sales entry form in AddNew mode, with OK relabelled as Search and the bottom
        ' panel closed.
        Dim df As New SalesDataForm(DataFormMode.AddNew)
        df.Text = "Sales - Advanced Search"
        df.OkButtonText = "Search"
        df.uipBottom.Closed = True
        df.IsAdvancedSearch = True
        Return df
    End Function

    Public Overloads Sub Init(ByVal skin As WellaBex.WinControls.Skins.ILookupTextWithCategories)
        skin.ButtonAdvancedSearchVisible = False
        skin.ButtonFindAllVisible = False
        Init(skin, Nothing)

        periodCombo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        periodCombo.Items = New NameWithId() {itemAll, itemWeek, itemMonth, itemQuarter, itemYear, itemLastWeek, itemLastMonth, itemLastQuarter, itemLastYear}
        ' Index 2 is "Month" in the list order above, making it the default period.
        periodCombo.Combo.SelectedIndex = 2 '"Month"

        skin.PlaceCategories(New Control() {termCombo, saleRegionCombo, periodCombo}, New String() {"Status", "Region", "Period"})
        WellaBexApp.MainForm.VisualStyleManager.AddControl(periodCombo, True)
    End Sub

    ''' <summary>
    ''' Left empty, so no label text is updated.
    ''' </summary>
    Protected Overrides Sub UpdateLabel()

    End Sub

    Protected Overrides Sub DoSearch(ByVal data As SearchData, ByVal useCombos As Boolean)
        ' While a fetch runs, only the latest request is kept in nextSearch/nextUseCombos and the
        ' running one is cancelled; this call then returns without searching.
        If (bgFetch.IsBusy) Then
            nextSearch = data
            nextUseCombos = useCombos

            bgFetch.CancelAsync()
            Return
        End If

        ' do the search
        Dim criteria As New Sales.FindSalesCriteria
        criteria.Search = data.Text

        ' Free-text searches lock the combos until OnSearchCompleted re-enables them.
        If Not data.IsObjectSet Then
            termCombo.Enabled = False
            saleRegionCombo.Enabled = False
            periodCombo.Enabled = False

            If useCombos Then
                criteria.StatusIDs = termCombo.SelectedIds
                Dim regionIDs As Guid() = saleRegionCombo.SelectedIds
                If Not regionIDs Is Nothing AndAlso regionIDs.Count > 0 Then
                    ' Checked IDs found in allRegionIDs are expanded to their users, and the rest
                    ' are added as single people; the HashSet drops duplicates, so region R with
                    ' users A and B plus A checked on its own gives {A, B}.
                    Dim tempPersons As HashSet(Of Guid) = New HashSet(Of Guid)(
                        WellaBex.BusinessLayer.GlobalCache.Instance.GetUserIdsByGroups(regionIDs.Intersect(allRegionIDs)))
                    ' add individual persons
                    For Each person As Guid In regionIDs.Except(allRegionIDs)
                        tempPersons.Add(person)
                    Next
                    criteria.SalePersons = tempPersons.ToArray()
                End If

                ' Once any combo filter applies, the free text is dropped from the criteria.
                If criteria.StatusIDs IsNot Nothing OrElse criteria.SalePersons IsNot Nothing Then
                    criteria.Search = Nothing
                End If
            End If
        Else
            ' A set object supplies the status and region filters instead of the combos.
            criteria.StatusIDs = data.Obj.Status
            criteria.SalePersons = WellaBex.BusinessLayer.GlobalCache.Instance.GetUserIdsByGroups(data.Obj.Region)
        End If

        lastToSearch = If(data.IsObjectSet, SkinObject.Text, data.Text)
        ' "All" matches no case, so DateSearchMode keeps whatever value the new criteria started
        ' with.
        Select Case periodCombo.Combo.SelectedItem.Value.ToString()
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

        ' This search supersedes any pending request.
        nextSearch = Nothing
        ' The criteria are saved before ResolveDate runs on them.
        WellaBexApp.RootFolder.SalesFolder.GetStateSerializer().Save(criteria)
        criteria.ResolveDate()
        bgFetch.RunWorkerAsync(criteria)
    End Sub

End Class
