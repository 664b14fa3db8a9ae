Imports System.Data.Common
Imports Xunit
Imports WellaBex.DataLayer

''' <summary>
''' Insert of a table row: the statement, its parameters and the change reported for upload.
''' </summary>
Public Class AccountTabsCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub Insert_GivesTheRowANewIdAndOneTimestamp_AndReportsTheInsert()
        Dim tab As New TAccountTabs With {.Name = "Sales", .Column1 = "Region", .Column2 = "Rep", .Column3 = Nothing}

        Assert.True(tab.Insert(Nothing))

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.StartsWith("INSERT INTO [AccountTabs] ([TabId],[Column1],[Column2],[Column3],[Name],[LastEditDate],[CreationDate])", sent.Sql)
        Assert.NotEqual(Guid.Empty, tab.TabId)
        Assert.Equal(tab.TabId, sent.Parameters("@i_Id"))
        Assert.Equal("Sales", sent.Parameters("@i_Name"))
        Assert.Equal("Region", sent.Parameters("@i_Column1"))
        Assert.Equal(DBNull.Value, sent.Parameters("@i_Column3"))
        Assert.Equal(sent.Parameters("@Creation"), sent.Parameters("@LastEdit"))
        Assert.Equal({"Insert AccountTabs " & tab.TabId.ToString()}, TestDatabase.Registered)
    End Sub

    <Fact>
    Public Sub Insert_OfARowThatExists_UpdatesItInstead()
        Dim id As Guid = Guid.NewGuid()
        Dim tab As New TAccountTabs With {.TabId = id, .Name = "Service"}
        TestDatabase.FailOn = "INSERT"

        Assert.True(tab.Insert(Nothing))

        Assert.Equal(2, TestDatabase.Sent.Count)
        Dim update = TestDatabase.Sent(1)
        Assert.StartsWith("UPDATE [AccountTabs] SET", update.Sql)
        Assert.EndsWith("WHERE [TabId] = @i_Id", update.Sql)
        Assert.Equal(id, update.Parameters("@i_Id"))
        Assert.True(update.Parameters.ContainsKey("@LastEditDate"))
        Assert.False(update.Parameters.ContainsKey("@CreationDate"))
        Assert.Equal(id, tab.TabId)
        Assert.Equal({"Update AccountTabs " & id.ToString(), "Insert AccountTabs " & id.ToString()}, TestDatabase.Registered)
    End Sub
End Class

''' <summary>
''' Lead search: the words of the search text, the e-mail rule and the view mode.
''' </summary>
Public Class LeadSearchCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub SelectAll_MatchesEveryWordInAnyNameColumn()
        TLeads.SelectAll("  ann   smith ", New TLeadSearchCriteria(), Nothing, Nothing, False)

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.StartsWith("SELECT l.*, lx.* From Leads l left join Leads_Ext lx on l.LeadID=lx.Ext_LeadID WHERE ", sent.Sql)
        Assert.Equal("%ann%", sent.Parameters("@i_l_CompanyNamesearch0"))
        Assert.Equal("%smith%", sent.Parameters("@i_l_CompanyNamesearch1"))
        Assert.False(sent.Parameters.ContainsKey("@i_l_CompanyNamesearch2"))
        Assert.Contains("WHERE (l.CompanyName like @i_l_CompanyNamesearch0 OR l.FirstName like @i_l_CompanyNamesearch0 OR", sent.Sql)
        Assert.Contains("l.Email like @i_l_CompanyNamesearch0) AND (l.CompanyName like @i_l_CompanyNamesearch1", sent.Sql)
    End Sub

    <Fact>
    Public Sub SelectAll_AlwaysFiltersOnViewMode_AndCanRequireAnEmail()
        TLeads.SelectAll(Nothing, New TLeadSearchCriteria(), Nothing, Nothing, True)

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.Contains("(Not l.Email is null and l.Email<>'')", sent.Sql)
        Assert.Contains("(LeadViewModeID=@LeadViewModeID)", sent.Sql)
        Assert.Equal(0, sent.Parameters("@LeadViewModeID"))
        Assert.DoesNotContain("LIKE", sent.Sql)
    End Sub
End Class

''' <summary>
''' Activity selects with a date range (ActivitiesCriteria) or an owner and activity mode.
''' </summary>
Public Class ActivitiesCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub Criteria_WithBothDates_MatchesCompletedDateOrElseStartDate()
        Dim crit As New ActivitiesCriteria With {.DateFrom = #3/1/2024#, .DateToExclusive = #4/1/2024#}

        TActivities.SelectAll(crit)

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.Contains(" WHERE (CompletedDate>=@dfrom or  ((CompletedDate is null  OR CompletedDate<=@DATE_NULL) and StartDate>=@dfrom)) AND ((CompletedDate>@DATE_NULL And CompletedDate<@dto)", sent.Sql)
        Assert.EndsWith(" ORDER BY Activities.CompletedDate", sent.Sql)
        Assert.Equal(#3/1/2024#, sent.Parameters("@dfrom"))
        Assert.Equal(#4/1/2024#, sent.Parameters("@dto"))
        Assert.Equal(#1/1/1970#, sent.Parameters("@DATE_NULL"))
    End Sub

    <Fact>
    Public Sub Criteria_WithoutDates_AddsNoConditionAndNoParameters()
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Assert.Equal("", New ActivitiesCriteria().Execute(cmd))
            Assert.Equal(0, cmd.Command.Parameters.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllByOwner_TodayAndLater_FiltersOwnerAsHexTextAndStartFromToday()
        Dim owner As New Guid("0a1b2c3d-4e5f-6071-8293-a4b5c6d7e8f9")

        TActivities.SelectAllByOwner(owner, ActivitiesSelectMode.None, ActivityMode.SotdayToLater, Nothing)

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.EndsWith(" WHERE ( Activities.[Owner] = @OwnerId ) AND (StartDate>=@Start)", sent.Sql)
        Assert.Equal("0a1b2c3d4e5f60718293a4b5c6d7e8f9", sent.Parameters("@OwnerId"))
        Assert.Equal(Date.Today, sent.Parameters("@Start"))
    End Sub

    <Fact>
    Public Sub SelectAllByContacts_SortedForAnAccount_PutsTheOrderByAfterTheCondition()
        Dim filtered As Boolean

        TActivities.SelectAllByContacts(Nothing, Nothing, Guid.NewGuid(), True, filtered)

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.EndsWith(" WHERE Contacts.accountID=@i_AccountId ORDER BY Activities.CompletedDate", sent.Sql)
    End Sub

    <Fact>
    Public Sub SelectByCase_SendsTheFilledSelectFilteredOnTheActivityCase()
        Dim caseId As Guid = Guid.NewGuid()

        Using TActivities.SelectByCase(caseId)
        End Using

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.DoesNotContain("%CONTACTJOIN%", sent.Sql)
        Assert.DoesNotContain("%OTHER_SELECT%", sent.Sql)
        Assert.EndsWith(" WHERE Activities.CaseID=@ID", sent.Sql)
        Assert.Equal(caseId, sent.Parameters("@ID"))
    End Sub
End Class

''' <summary>
''' Account types: the order that Insert stores is the one a later Update of the same object writes.
''' </summary>
Public Class AccountTypeCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub Update_AfterInsert_KeepsTheOrderTheInsertStored()
        Dim accountType As New TAccountTypes With {.Name = "Partner"}
        Assert.True(accountType.Insert(Nothing))

        accountType.Name = "Partners"
        Assert.True(accountType.Update(Nothing))

        Dim insert = TestDatabase.Sent.Single(Function(c) c.Sql.StartsWith("INSERT"))
        Dim update = TestDatabase.Sent.Single(Function(c) c.Sql.StartsWith("UPDATE"))
        Assert.Equal(1, insert.Parameters("@i_Order"))
        Assert.Equal(1, update.Parameters("@i_Order"))
    End Sub
End Class

''' <summary>
''' Custom field conditions built by FindCriteriaWorker.
''' </summary>
Public Class FindCriteriaWorkerTests

    Private ReadOnly fieldId As New Guid("99999999-8888-7777-6666-555555555555")

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub TextMultichoice_MatchesAnyValueAsWholeFirstMiddleOrLastItem()
        Dim d As New FindCriteriaDetailData With {.ID = fieldId, .Data = "red, blue", .MatchMode = DetailMatchMode.TextMultichoice}

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sql As String = New FindCriteriaWorker().GetSqlCriteria("ObjectDetailFieldId", d, cmd, "d", "2")

            Assert.StartsWith("d.ObjectDetailFieldId='" & fieldId.ToString() & "' And (", sql)
            Assert.Contains("(d.Data = @d0SUF2 Or d.Data Like @d0SUF2prefix Or d.Data Like @d0SUF2suffix Or d.Data Like @d0SUF2both) OR(d.Data = @d1SUF2", sql)
            Dim pars = cmd.Command.Parameters
            Assert.Equal(8, pars.Count)
            Assert.Equal("blue", pars("@d1SUF2").Value)
            Assert.Equal("%" & Environment.NewLine & "blue", pars("@d1SUF2prefix").Value)
            Assert.Equal("red" & Environment.NewLine & "%", pars("@d0SUF2suffix").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Exact_EmbedsTheValueWithQuotesDoubled()
        Dim d As New FindCriteriaDetailData With {.ID = fieldId, .Data = "O'Neil", .MatchMode = DetailMatchMode.Exact}

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sql As String = New FindCriteriaWorker().GetSqlCriteria("ObjectDetailFieldId", d, cmd, "d", Nothing)

            Assert.EndsWith(" And d.Data = 'O''Neil'", sql)
            Assert.Equal(0, cmd.Command.Parameters.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DateRange_IncludesTheWholeLastDay()
        Dim d As New FindCriteriaDetailData With {.ID = fieldId, .MatchMode = DetailMatchMode.DateRange,
                                                   .DateMin = #5/2/2024 3:00:00 PM#, .DateMax = #5/9/2024 10:00:00 AM#}

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sql As String = New FindCriteriaWorker().GetSqlCriteria("ObjectDetailFieldId", d, cmd, "d", Nothing)

            Assert.EndsWith(" And d.DateData >= '20240502 00:00:00' And d.DateData<'20240510 00:00:00'", sql)
        End Using
    End Sub
End Class

''' <summary>
''' The notes of detail rows (the e-mail dialog's signature): one query by the rows' ids.
''' </summary>
Public Class ObjectDetailDataNotesTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub SelectNotes_SendsTheNotesQueryItself()
        Dim id As Guid = Guid.NewGuid()

        Using TObjectDetailData.SelectNotes(New Guid() {id})
        End Using

        Dim sent = Assert.Single(TestDatabase.Sent)
        Assert.StartsWith("Select ObjectDetailDataId, Notes From ObjectDetailData Where not Notes is null and ", sent.Sql)
        Assert.Contains(id.ToString(), sent.Sql, StringComparison.OrdinalIgnoreCase)
        Assert.DoesNotContain(" WHERE 1", sent.Sql)
    End Sub
End Class

''' <summary>
''' An opportunity tab changed in Tools > Customize: the update is reported for upload.
''' </summary>
Public Class OpportunityTabsCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub Update_ReportsTheChangeForUpload()
        Dim id As Guid = Guid.NewGuid()
        Dim tab As New TOpportunityTabs With {.TabId = id, .Name = "Deal"}

        Assert.True(tab.Update(Nothing))

        Assert.StartsWith("UPDATE [OpportunityTabs] SET", Assert.Single(TestDatabase.Sent).Sql)
        Assert.Equal({"Update OpportunityTabs " & id.ToString()}, TestDatabase.Registered)
    End Sub
End Class

''' <summary>
''' The opportunity count of a user who may see some contacts and some accounts.
''' </summary>
Public Class OpportunityRestrictionsCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub Count_ForAUserWithContactAndAccountLists_MatchesEitherList()
        Dim contact As Guid = Guid.NewGuid()
        Dim account As Guid = Guid.NewGuid()
        GCF.ServiceMap.RegisterService(Of IPermissionRestrictionsFactory)(New ListedRestrictions(contact, account), True)
        GCF.ServiceMap.RegisterService(Of CommonData.CacheControl.IGlobalCache)(New UserCache(), True)

        TOpportunities.CountAllOpportunities(#1/1/2024#, #1/1/2025#)

        Dim sql As String = Assert.Single(TestDatabase.Sent).Sql
        Assert.EndsWith("(((Opportunities.AccountId='" & account.ToString() & "'))) OR (((Opportunities.ContactId='" & contact.ToString() & "'))))", sql)
    End Sub

    Private NotInheritable Class ListedRestrictions
        Implements IPermissionRestrictionsFactory

        Private ReadOnly contact As Guid
        Private ReadOnly account As Guid

        Public Sub New(ByVal contact As Guid, ByVal account As Guid)
            Me.contact = contact
            Me.account = account
        End Sub

        Public Function GetForAccounts(userId As Guid) As IPermissionRestrictions Implements IPermissionRestrictionsFactory.GetForAccounts
            Return New Listed(account)
        End Function

        Public Function GetForContacts(userId As Guid) As IPermissionRestrictions Implements IPermissionRestrictionsFactory.GetForContacts
            Return New Listed(contact)
        End Function

        Public Function GetAccountableUsers(userId As Guid) As IPermissionRestrictions Implements IPermissionRestrictionsFactory.GetAccountableUsers
            Throw New NotSupportedException()
        End Function
    End Class

    Private NotInheritable Class Listed
        Implements IPermissionRestrictions

        Private ReadOnly ids As HashSet(Of Guid)

        Public Sub New(ByVal id As Guid)
            ids = New HashSet(Of Guid) From {id}
        End Sub

        Public ReadOnly Property PermissionRestricted As PermissionRestricted Implements IPermissionRestrictions.PermissionRestricted
            Get
                Return PermissionRestricted.Some
            End Get
        End Property

        Public Function Contains(id As Guid) As Boolean Implements IPermissionRestrictions.Contains
            Return ids.Contains(id)
        End Function

        Public Function GetIds() As HashSet(Of Guid) Implements IPermissionRestrictions.GetIds
            Return ids
        End Function
    End Class

    Private NotInheritable Class UserCache
        Implements CommonData.CacheControl.IGlobalCache

        Public ReadOnly Property CurrentUserId As Guid Implements CommonData.CacheControl.IGlobalCache.CurrentUserId
            Get
                Return New Guid("11111111-2222-3333-4444-555555555555")
            End Get
        End Property

        Public ReadOnly Property ConnectionString As String Implements CommonData.CacheControl.IGlobalCache.ConnectionString
            Get
                Return "Data Source=test"
            End Get
        End Property

        Public ReadOnly Property CurrentApplicationId As Guid? Implements CommonData.CacheControl.IGlobalCache.CurrentApplicationId
            Get
                Return Nothing
            End Get
        End Property

        Public Function InvalidateCacheLock() As IDisposable Implements CommonData.CacheControl.IGlobalCache.InvalidateCacheLock
            Throw New NotSupportedException()
        End Function
    End Class
End Class

''' <summary>
''' Deleting a named object: the deletion reported for upload names the NamedObjects table.
''' </summary>
Public Class NamedObjectDeleteTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub Delete_ReportsTheDeletionForNamedObjects()
        Dim id As Guid = Guid.NewGuid()
        DatabaseHelper.Instance.AuthorizeDelete(id, "test")

        Assert.True(TNamedObjects.Delete(id, New DeleteArgs()))

        Assert.Contains("Delete NamedObjects " & id.ToString(), TestDatabase.Registered)
        Assert.DoesNotContain("Delete Items " & id.ToString(), TestDatabase.Registered)
    End Sub
End Class

''' <summary>
''' Reading an ObjectFeatures row.
''' </summary>
Public Class ObjectFeatureFetchTests

    <Fact>
    Public Sub Fetch_ReadsTheRowOfTheObjectFeaturesTable()
        Dim table As New System.Data.DataTable()
        For Each name In {"ObjectFeatureID", "ObjectID", "ObjectParamID", "FeatureID", "FeatureParamID"}
            table.Columns.Add(name, GetType(Guid))
        Next
        Dim ids As Guid() = {Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid(), Guid.NewGuid()}
        table.Rows.Add(ids(0), ids(1), ids(2), ids(3), ids(4))

        Dim feature As New TObjectFeature()
        Using reader = table.CreateDataReader()
            Assert.True(reader.Read())
            feature.Fetch(reader)
        End Using

        Assert.Equal(ids(0), feature.ID)
        Assert.Equal(ids(1), feature.ObjectID)
        Assert.Equal(ids(3), feature.FeatureID)
    End Sub
End Class

''' <summary>
''' The contact select sorted by contact name.
''' </summary>
Public Class ContactSortCommandTests

    Public Sub New()
        TestDatabase.Reset()
    End Sub

    <Fact>
    Public Sub SelectAll_ByContactNameDescending_SortsBothNameColumnsDescending()
        Dim order As New ContactSortOrder()
        order.Add(ContactField.ContactName, FieldSortMode.Descending)

        TContacts.SelectAll(Nothing, order, False, 0, FillRecordParameters.Full)

        Assert.EndsWith(" ORDER BY Contacts.FirstName DESC,Contacts.LastName DESC", Assert.Single(TestDatabase.Sent).Sql)
    End Sub
End Class
