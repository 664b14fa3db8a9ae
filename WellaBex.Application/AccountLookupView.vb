' Provides the account lookup. It fills two category combo boxes and turns typed text, a picked
' account or checked combo values into a FindAccountsCriteria. It then runs the query either
' directly through a Linq data provider or on the bgFetch background worker. Init must run before
' the other members, because it creates both combos that UpdateLabel, UpdateLookupInner, DoSearch,
' OnSearchCompleted and ClearAll use. DoSearch disables the combos for a combo search,
' OnSearchCompleted re-enables them, and results reach the folder through LoadFolder.
Imports WellaBex.BusinessLayer.Linq
Imports WellaBex.WinControls.Skins
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Extensions

Friend Class AccountLookupView
    Inherits TextCategoryLookupView(Of Account, AccountFullInfo)

    Protected Overrides Function GetNumberOfLinqDomainRecord() As Integer
        ' Counts rows through a wrapped data context, which the Using block disposes once the
        ' count is returned.
        Using context = ClarityGridDataContext.CreateWrapped()
            Return context.AccountsViews.Count()
        End Using
    End Function

    Private WithEvents AccountType1CheckedComboBox1 As AccountType1CheckedComboBox
    Private WithEvents AccountType2CheckedComboBox1 As AccountType2CheckedComboBox

    Protected Overrides Sub UpdateLabel()
        Try
            ' Captions are refreshed only while a connection exists, and a hidden combo passes
            ' Nothing as its caption instead of its user-defined field value.
            If ConnectionManager.IsConnection Then
                Dim type1 As String = Nothing
                If Not AccountType1CheckedComboBox1.NeedToHide Then
                    type1 = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Account1)
                End If
                Dim type2 As String = Nothing
                If Not AccountType2CheckedComboBox1.NeedToHide Then
                    type2 = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Account2)
                End If
                SkinObject.SetCategoryCaptions(LookupWithCategoriesVisualType.Accounts, type1, type2)
            End If
        Catch

        End Try
    End Sub


    Protected Overrides Sub UpdateSearchData(ByRef d As AccountFullInfo, ByVal frm As DataForm)

    End Sub

    Public Overloads Sub Init(ByVal skin As ILookupTextWithCategories)
        ' The base Init receives the accounts tree folder view first, and only afterwards are the
        ' two combos created and placed in the skin's category slots.
        Init(skin, WellaBexApp.MainForm.TreeFolderViewAccounts)
        AccountType1CheckedComboBox1 = New AccountType1CheckedComboBox()
        AccountType2CheckedComboBox1 = New AccountType2CheckedComboBox()
        skin.PlaceCategory1(AccountType1CheckedComboBox1)
        skin.PlaceCategory2(AccountType2CheckedComboBox1)
    End Sub

    Protected Overrides Sub UpdateLookupInner()
        MyBase.UpdateLookupInner()
        ' Both combo lists are refilled after the base refresh each time the lookup updates.
        AccountType1CheckedComboBox1.FillTypes()
        AccountType2CheckedComboBox1.FillTypes()
    End Sub

    Protected Overrides Sub DoWorkInner(ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim criteria As FindAccountsCriteria = CType(e.Argument, FindAccountsCriteria)

        Dim iAsyncOpHost As IAsyncOpHost = Nothing
        ' When asynchronous calls are allowed, FindAccounts reports through a wrapper over
        ' bgFetch; otherwise it gets Nothing as its host.
        If Not WellaBexApp.AvoidAsynchronousCalls Then
            Dim asyncWrapper As BgWrapper = New BgWrapper(Me.bgFetch)
            iAsyncOpHost = asyncWrapper
        End If

        e.Result = Accounts.FindAccounts(criteria, iAsyncOpHost)

        If iAsyncOpHost IsNot Nothing Then
            ' The cancel flag is taken from the host, so a cancelled batch marks the worker run as
            ' cancelled; without a host, Cancel is left unchanged.
            e.Cancel = iAsyncOpHost.IsNeedToCancelBatch
        End If
    End Sub

    ''' <summary>
    ''' Combos still enabled means the search came from an advanced search, which does not use the
    ''' combos; their checks are then cleared once results load. They are re-enabled even when the
    ''' search failed or returned nothing.
    ''' </summary>
    Protected Overrides Sub OnSearchCompleted(ByVal result As Object, ByVal success As Boolean)
        If result IsNot Nothing Then
            If success Then
                If AccountType1CheckedComboBox1.Enabled Then
                    AccountType1CheckedComboBox1.InnerControl.UncheckAll()
                    AccountType2CheckedComboBox1.InnerControl.UncheckAll()
                End If
                LoadFolder(result, True)
            End If
        End If
        AccountType1CheckedComboBox1.Enabled = True
        AccountType2CheckedComboBox1.Enabled = True
    End Sub

    Protected Overrides Sub ClearAll()
        MyBase.ClearAll()
        AccountType1CheckedComboBox1.InnerControl.UncheckAll()
        AccountType2CheckedComboBox1.InnerControl.UncheckAll()
    End Sub

    Protected Overrides Function GetFolder() As ApplicationFolder
        Return WellaBexApp.RootFolder.AccountsFolder
    End Function

    Protected Overrides Sub DoSearch(ByVal data As SearchData, ByVal useCombos As Boolean)
        ' A request made while the worker is busy is stored in nextSearch and nextUseCombos, and
        ' the running search is cancelled. Each call overwrites both fields, so only the latest
        ' waiting request is kept.
        If bgFetch.IsBusy Then
            nextSearch = data
            nextUseCombos = useCombos
            bgFetch.CancelAsync()
            Exit Sub
        End If
        Dim folder As ApplicationFolder = GetFolder()

        Dim criteria As FindAccountsCriteria = folder.ListCritCreate()
        criteria.Search = data.Text
        ' Without a picked object, the combos stay disabled until OnSearchCompleted. Checked
        ' values fill Types and Products, and if either is set the text is dropped, so checking
        ' one type and typing "abc" searches by type only.
        If Not data.IsObjectSet Then
            'Search by Combos
            AccountType1CheckedComboBox1.Enabled = False
            AccountType2CheckedComboBox1.Enabled = False
            If useCombos Then
                If AccountType1CheckedComboBox1.InnerControl.CheckedValues IsNot Nothing Then
                    criteria.Types = AccountType1CheckedComboBox1.InnerControl.CheckedValues.Select(Function(x) CType(x, Guid)).ToArray()
                End If
                If AccountType2CheckedComboBox1.InnerControl.CheckedValues IsNot Nothing Then
                    criteria.Products = AccountType2CheckedComboBox1.InnerControl.CheckedValues.Select(Function(x) CType(x, Guid)).ToArray()
                End If
                If criteria.Types IsNot Nothing OrElse criteria.Products IsNot Nothing Then
                    criteria.Search = Nothing
                End If
            End If

        Else
            ' A picked object supplies its own type and product ids in place of the combo checks.
            criteria.Types = data.Obj.TypeIds
            criteria.Products = data.Obj.ProductIds
        End If


        ' lastToSearch keeps the skin text for a picked object and the typed text otherwise.
        lastToSearch = If(data.IsObjectSet, SkinObject.Text, data.Text)
        criteria.Cond = WellaBexApp.RootFolder.AccountsFolder.CurrentContentView.GetExtendedConditions()
        If criteria.Cond Is Nothing Then
            criteria.Cond = New ExtendedConditions()
        End If

        ' When the current content view gives no sort columns, results are sorted by the Account
        ' column, with True passed as the second SortedColumn argument.
        If criteria.Cond.SortedColumns Is Nothing OrElse criteria.Cond.SortedColumns.Any() = False Then
            criteria.Cond.SortedColumns = New SortedColumn() {New SortedColumn("Account", True)}

        End If
        criteria.Account = data.Obj
        ' A non-empty picked account with no search text falls back to the account's name as the
        ' search text.
        If Not criteria.Account.IsEmpty AndAlso String.IsNullOrEmpty(criteria.Search) Then
            criteria.Search = criteria.Account.Info.Name
        End If

        ' Clearing nextSearch marks any waiting request as consumed before the criteria are saved
        ' and run.
        nextSearch = Nothing

        folder.GetStateSerializer.Save(criteria)

        ' Linq providers skip the worker: the criteria object itself goes to OnSearchCompleted as
        ' the result, which passes it to LoadFolder.
        If folder.DataProvider.IsLinq Then
            OnSearchCompleted(criteria, True)
        Else
            bgFetch.RunWorkerAsync(criteria)
        End If
    End Sub

    Protected Overrides Function CreateDataForm() As DataForm
        ' The advanced-search form is an add-new accounts form flagged as an advanced search, with
        ' its bottom panel closed, a height of 375 and its size not saved.
        Dim res As New AccountsDataForm(DataFormMode.AddNew)
        res.Text = "Accounts - Advanced Search"
        res.OkButtonText = "Search"
        res.uipBottom.Closed = True
        res.Height = 375
        res.IsAdvancedSearch = True
        res.SaveSize = False
        Return res
    End Function

    Protected Overrides Function CreateNewObject(ByVal mode As NewObjectMode) As Account
        Dim tmp As Account = Account.NewAccount(mode)
        ' New accounts are marked interactive before they are returned.
        tmp.IsInteractive = True
        Return tmp
    End Function

End Class
