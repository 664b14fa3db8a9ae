Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' Activities saved through the business objects and read back by the activities folder's grid,
''' which reads the task list view through the grid context.
''' </summary>
<Collection("Local database")>
Public Class ActivityDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    Private Shared Function SaveNewTask(ByVal subject As String, ByVal typeId As Guid, ByVal priority As String) As Task
        Dim task As Task = Task.NewTask()
        task.Name = subject
        task.ActivityTypeId = typeId
        task.Priority = priority
        task.StartDate = Date.Now
        task.DueDate = Date.Now.AddMinutes(30)
        task.SaveObject()
        Return task
    End Function

    <Fact>
    Public Sub SavedActivities_AreReadByTheActivitiesGrid_WithTheirRank()
        Dim meeting As Task = SaveNewTask("Kickoff " & Guid.NewGuid().ToString("N").Substring(0, 8), TActivityType.ActivityTypeMeetingID, "")
        Dim mail As Task = SaveNewTask("Offer " & Guid.NewGuid().ToString("N").Substring(0, 8), TActivityType.ActivityTypeEmailID, "High")

        Using grid = Linq.ClarityGridDataContext.CreateWrapped()
            Dim rows = grid.WrapTasks().AsEnumerable().Where(Function(t) t.TaskId = meeting.TaskId OrElse t.TaskId = mail.TaskId).ToList()
            Assert.Equal(2, rows.Count)
            Dim meetingRow = rows.Single(Function(t) t.TaskId = meeting.TaskId)
            Dim mailRow = rows.Single(Function(t) t.TaskId = mail.TaskId)
            Assert.True(meetingRow.IsTask)
            Assert.Equal(meeting.Name, meetingRow.Name)
            ' The grid sorts on the rank the task itself gives: a meeting today first, then by priority.
            Assert.Equal(meeting.PriorityId, meetingRow.PriorityId)
            Assert.Equal(100, meetingRow.PriorityId)
            Assert.Equal(mail.PriorityId, mailRow.PriorityId)
            Assert.Equal(3, mailRow.PriorityId)
        End Using
    End Sub

    <Fact>
    Public Sub TaskCategoryNames_AreTheNamesOfItsOwnCategories()
        ' The activities grid's Category 1 and Category 2 columns show CategoryName1 and CategoryName2.
        Dim first As NamedObject = NamedObjects.GetNamedObjects(CommonData.ObjectTypeID.ActivityCat1, False).CreateNew()
        first.Name = "Call " & Guid.NewGuid().ToString("N").Substring(0, 6)
        first.SaveObject()
        Dim second As NamedObject = NamedObjects.GetNamedObjects(CommonData.ObjectTypeID.ActivityCat2, False).CreateNew()
        second.Name = "Visit " & Guid.NewGuid().ToString("N").Substring(0, 6)
        second.SaveObject()
        GlobalCache.ClearCache()

        Dim task As Task = Task.NewTask()
        task.CategoryID1 = first.ID
        task.CategoryID2 = second.ID

        Assert.Equal(first.Name, task.CategoryName1)
        Assert.Equal(second.Name, task.CategoryName2)
    End Sub

    <Fact>
    Public Sub NewTaskWithoutNotes_HasANoteTextWithoutANote()
        Dim task As Task = Task.NewTask()

        Assert.StartsWith("Contact: ", task.NoteText)
        Assert.DoesNotContain("Note:", task.NoteText)
    End Sub

    <Fact>
    Public Sub NewTaskWithoutAName_HasANameText()
        Dim task As Task = Task.NewTask()
        task.Notes = "Bring the offer"

        Assert.Equal("", task.NameText)
        Assert.Contains("Note: Bring the offer", task.QueryObjectHumanReadableName())
    End Sub

    <Fact>
    Public Sub TaskCustomValue_IsWrittenToTheTasksCache()
        Dim task As Task = SaveNewTask("Visit " & Guid.NewGuid().ToString("N").Substring(0, 8), TActivityType.ActivityTypeMeetingID, "")
        Dim key As New ObjectDetailDataKey(Guid.NewGuid(), CommonData.ObjectTypeID.TaskID, "Room " & Guid.NewGuid().ToString("N").Substring(0, 6))
        Dim value As ObjectDetailData = GlobalCache.Instance.EnsureObjectDetailData(task.TaskId, key)
        value.Data = "B12"
        value.SaveObject()
        GlobalCache.ClearCache()
        TaskSnapshotHelper.Recreate(New ObjectTypeMask With {.Tasks = True})

        ' The refresh a task's save starts for that task alone (BatchAccumulator).
        Using helper As New TaskSnapshotHelper
            helper.DoWork(New Guid() {task.TaskId})
        End Using

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", task.TaskId)
            Assert.Equal("B12", Convert.ToString(cmd.ExecuteScalar("SELECT [" & TaskSnapshotHelper.TransformFieldName(key.FieldID, False) & "] FROM [Tasks_Ext] WHERE [Ext_TaskID] = @id")))
        End Using
    End Sub
End Class

''' <summary>
''' Campaigns saved, listed, found, changed and deleted as the campaigns folder does it.
''' </summary>
<Collection("Local database")>
Public Class CampaignDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub SavedCampaign_IsListedFoundUpdatedAndDeleted()
        Dim tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim campaign As Campaign = Campaign.NewCampaign()
        campaign.Name = "Spring " & tag
        campaign.SaveObject()

        Assert.Contains(Campaigns.GetCampaigns(), Function(c) c.CampaignID = campaign.CampaignID)
        Dim found As Campaigns = Campaigns.GetCampaigns(New Campaigns.FindCampaignsCriteria With {.Search = tag})
        Assert.Equal(campaign.CampaignID, Assert.Single(found).CampaignID)
        Assert.Empty(Campaigns.GetCampaigns(New Campaigns.FindCampaignsCriteria With {.Search = "no such " & tag}))

        Dim read As Campaign = Campaign.GetCampaign(campaign.CampaignID)
        read.Name = "Autumn " & tag
        read.SaveObject()
        Assert.Equal("Autumn " & tag, Campaign.GetCampaign(campaign.CampaignID).Name)

        ' The grid asks the user, then authorizes the delete.
        ConnectionManager.AuthorizeDelete(campaign.CampaignID, "Delete the selected item?")
        Campaign.DeleteCampaign(campaign.CampaignID)
        Assert.Null(Campaign.GetCampaign(campaign.CampaignID))
    End Sub
End Class

''' <summary>
''' A case for an account's contact, as the cases folder and its grid handle it: saved by its form, added to the
''' folder's loaded list, listed and found, opened by its key and changed, then removed from the list.
''' </summary>
<Collection("Local database")>
Public Class CaseDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub CaseForAnAccount_IsSavedListedEditedAndDeleted()
        Dim tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Casework " & tag
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.LastName = "Client"
        contact.SaveObject()

        ' The folder's list as its data provider loads it and hands it to the grid (read-only).
        Dim folderList As Cases = Cases.GetCases()
        folderList.AllowNew = False
        folderList.AllowEdit = False
        folderList.AllowRemove = False

        Dim item As CaseGeneral = CaseGeneral.NewCase()
        item.IsInteractive = True
        item.SetAccountAndContact(account.AccountId, contact.ContactId)
        item.CaseNumber = "C-" & tag
        item.Title = "Broken hinge " & tag
        item.SaveObject()
        folderList.AddItem(item)
        Assert.Contains(folderList, Function(c) c.CaseID = item.CaseID)

        Dim listed As CaseGeneral = Assert.Single(Cases.GetCases(), Function(c) c.CaseID = item.CaseID)
        Assert.Equal(contact.ContactId, listed.AssignedContactID)
        Assert.Equal(item.CaseID, Assert.Single(Cases.GetCases(New Cases.FindCasesCriteria With {.Search = tag})).CaseID)

        Dim read As CaseGeneral = CaseGeneral.GetCase(item.CaseID)
        read.Title = "Fixed hinge " & tag
        read.SaveObject()
        Assert.Equal("Fixed hinge " & tag, CaseGeneral.GetCase(item.CaseID).Title)

        ' The grid asks the user, authorizes the delete, then removes the row from its list.
        ConnectionManager.AuthorizeDelete(item.CaseID, "Delete the selected item?")
        DirectCast(folderList, IAppendableCollection).RemoveItem(item)
        Assert.Null(CaseGeneral.GetCase(item.CaseID))
    End Sub

    <Fact>
    Public Sub ReassignedCase_ShowsTheNewAssignedUser()
        Dim agents As New List(Of User)
        For Each firstName As String In {"Ames", "Brook"}
            Dim user As User = Users.GetUsers().CreateNew()
            user.UserName = "agent" & Guid.NewGuid().ToString("N").Substring(0, 6)
            user.Password = "pw"
            user.FirstName = firstName
            user.SaveObject()
            agents.Add(user)
        Next
        GlobalCache.ClearCache()

        Dim item As CaseGeneral = CaseGeneral.NewCase()
        item.AssignedUserID = agents(0).UserId
        Assert.Equal("Ames", item.AssignedUserName)
        item.AssignedUserID = agents(1).UserId
        Assert.Equal("Brook", item.AssignedUserName)
    End Sub
End Class

''' <summary>
''' An action plan as the action plans folder makes it: built from a plan type with two activities (one
''' task per activity, as Build Plan does), saved with its contact, added to the folder's read-only list, listed, read back with its tasks and
''' deleted.
''' </summary>
<Collection("Local database")>
Public Class ActionPlanDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub PlanBuiltFromItsType_IsSavedWithItsTasks_ListedAndDeleted()
        Dim tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Plan " & tag
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.LastName = "Planner"
        contact.SaveObject()

        Dim planType As ActionPlanType = ActionPlanType.NewActionPlanType()
        planType.Name = "Onboarding " & tag
        planType.Order = 1
        planType.Enabled = True
        For Each regarding As String In {"Welcome mail", "Kick-off call"}
            Dim activity As ActionPlanTypeActivity = ActionPlanTypeActivity.NewActionPlanTypeActivity()
            activity.ActivityTypeId = TActivityType.ActivityTypeEmailID
            activity.Regarding = regarding
            activity.DueAfterDays = 2
            activity.AssignedToId = ConnectionManager.UserId
            activity.ActionPlanTypeId = planType.ActionPlanTypeId
            planType.ActionPlanTypeActivities.Add(activity)
        Next
        planType.Save()
        Dim storedType As ActionPlanType = ActionPlanType.GetActionPlanType(planType.ActionPlanTypeId)
        Assert.Equal(2, storedType.ActionPlanTypeActivities.Count)

        Dim plan As ActionPlan = ActionPlan.NewActionPlan(contact.ContactId)
        plan.ActionPlanTypeId = storedType.ActionPlanTypeId
        plan.StartDate = Date.Today.AddHours(6)
        For Each activity As ActionPlanTypeActivity In storedType.ActionPlanTypeActivities
            Dim planTask As Task = Task.NewChildTask()
            planTask.Name = activity.Regarding
            planTask.Status = "In Process"
            planTask.AssignedToId = activity.AssignedToId
            planTask.ContactId = contact.ContactId
            planTask.ActivityTypeId = activity.ActivityTypeId
            planTask.StartDate = plan.StartDate.AddDays(activity.StartAfterDays)
            planTask.EndDate = plan.StartDate.AddDays(activity.DueAfterDays)
            plan.ActionPlanTasks.Add(planTask)
        Next
        ' The folder's list as its data provider holds it for the grid (read-only) takes the saved plan.
        Dim folderList As ActionPlans = ActionPlans.GetActionPlans()
        folderList.AllowNew = False
        folderList.AllowEdit = False
        plan.SaveObject()
        folderList.AddItem(plan)
        Assert.Contains(folderList, Function(p) p.ActionPlanId = plan.ActionPlanId)

        Assert.Contains(ActionPlans.GetActionPlans(), Function(p) p.ActionPlanId = plan.ActionPlanId)
        Dim read As ActionPlan = ActionPlan.GetActionPlan(plan.ActionPlanId)
        Assert.Equal(contact.ContactId, read.ContactId)
        Assert.Equal({"Kick-off call", "Welcome mail"}, read.ActionPlanTasks.Select(Function(t) t.Name).OrderBy(Function(n) n).ToArray())

        ' The plan's form asks, then authorizes the delete.
        ConnectionManager.AuthorizeDelete(plan.ActionPlanId, "Delete the selected item?")
        read.DeleteObject()
        Assert.DoesNotContain(ActionPlans.GetActionPlans(), Function(p) p.ActionPlanId = plan.ActionPlanId)
    End Sub

    <Fact>
    Public Sub CompletedPlanLists_LeaveOutAPlanWithATaskInProcess()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Plans " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.LastName = "Closer"
        contact.SaveObject()
        Dim plans As New Dictionary(Of String, ActionPlan)
        For Each status As String In {Task.STATUS_INPROCESS, Task.STATUS_COMPLETED}
            Dim plan As ActionPlan = ActionPlan.NewActionPlan(contact.ContactId)
            Dim planTask As Task = Task.NewChildTask()
            planTask.Name = "Follow-up"
            planTask.Status = status
            planTask.AssignedToId = ConnectionManager.UserId
            planTask.ContactId = contact.ContactId
            plan.ActionPlanTasks.Add(planTask)
            plan.SaveObject()
            plans.Add(status, plan)
        Next

        For Each completed As ActionPlanList In {ActionPlanList.GetCompletedActionPlanList(), ActionPlanList.GetCompletedActionPlanListForContact(contact.ContactId)}
            Assert.Contains(completed, Function(p) p.Id = plans(Task.STATUS_COMPLETED).ActionPlanId)
            Assert.DoesNotContain(completed, Function(p) p.Id = plans(Task.STATUS_INPROCESS).ActionPlanId)
        Next
    End Sub
End Class

''' <summary>
''' A meeting as the calendar makes, lists and deletes it: saved, fetched for its day's range
''' (Tasks.GetMeetings, as the calendar view fetches its appointments) and deleted.
''' </summary>
<Collection("Local database")>
Public Class CalendarDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub SavedMeeting_IsListedForItsDay_AndDeleted()
        Dim day As Date = Date.Today
        Dim meeting As Task = Task.NewTask()
        meeting.Name = "Board meeting " & Guid.NewGuid().ToString("N").Substring(0, 8)
        meeting.ActivityTypeId = TActivityType.ActivityTypeMeetingID
        meeting.StartDate = day.AddHours(10)
        meeting.DueDate = day.AddHours(11)
        meeting.SaveObject()

        Assert.Contains(Tasks.GetMeetings(day, day.AddDays(1)), Function(t) t.TaskId = meeting.TaskId)

        ' The calendar asks, then authorizes the delete before the task is deleted.
        ConnectionManager.AuthorizeDelete(meeting.TaskId, "Delete appointment through Calendar UI")
        meeting.DeleteObject()
        Assert.DoesNotContain(Tasks.GetMeetings(day, day.AddDays(1)), Function(t) t.TaskId = meeting.TaskId)
    End Sub
End Class
