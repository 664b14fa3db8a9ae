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
