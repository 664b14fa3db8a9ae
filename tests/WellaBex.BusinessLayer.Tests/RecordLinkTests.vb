Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Xunit

''' <summary>
''' Links and dictionaries as the program saves them: a relationship made on an account's Relationships tab
''' (RelationshipDataPageControl.GetNewItem, then the tab's save), a user saved from the user dialog with a team
''' ticked (the dialog binds the Teams and Groups lists), and a decision role added in Tools > Customize.
''' </summary>
<Collection("Local database")>
Public Class RecordLinkTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    Private Shared Function SavedAccount(ByVal name As String) As Account
        Dim account As Account = Account.NewAccount()
        account.CoreName = name & " " & Guid.NewGuid().ToString("N").Substring(0, 6)
        account.SaveObject()
        Return account
    End Function

    <Fact>
    Public Sub AccountRelationship_IsSavedAndLoadedAgain()
        Dim account As Account = SavedAccount("Contoso")
        Dim partner As Account = SavedAccount("Fabrikam")
        ' A relationship type as Tools > Customize > Accounts > Relationship Types adds it.
        Dim types As New RelationshipTypes(ObjectTypeID.AccountID)
        types.FetchFromDatabase()
        Dim type As RelationshipType = types.AddNew()
        type.Name = "Partner " & Guid.NewGuid().ToString("N").Substring(0, 6)
        types.SaveObject()
        Dim list As Relationships = Relationships.FetchFromDatabase(account.Id, ObjectTypeID.AccountID, False)

        Dim link As Relationship = list.CreateNew()
        link.OriginalRelationshipTypeID = type.Id
        link.RelationshipTypeID = type.Id
        link.EntityObjectID = partner.Id
        link.SaveObject()

        Dim stored As Relationships = Relationships.FetchFromDatabase(account.Id, ObjectTypeID.AccountID, False)
        Assert.Equal(partner.Id, Assert.Single(stored).EntityObjectID)
    End Sub

    <Fact>
    Public Sub User_SavedWithATickedTeam_KeepsIt_BesideHisGroups()
        Dim user As User = Users.GetUsers().CreateNew()
        user.UserName = "rep" & Guid.NewGuid().ToString("N").Substring(0, 6)
        user.Password = "s3cret"
        user.SaveObject()
        Dim team As Guid = Guid.NewGuid()

        user.TeamIDs = {team}
        user.GroupIds = user.GroupIds
        user.SaveObject()

        Assert.Equal({team}, User.GetUser(user.UserId).TeamIDs)
        Assert.Empty(User.GetUser(user.UserId).GroupIds)
    End Sub

    <Fact>
    Public Sub DecisionRole_IsSavedAndListed()
        Dim name As String = "Approver " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim role As DecisionRole = DecisionRole.NewDecisionRole()
        role.DecisionRole = name
        role.Save()

        Assert.Contains(DecisionRoles.GetDecisionRoles().Cast(Of DecisionRole)(), Function(r) r.DecisionRole = name)
    End Sub

    <Fact>
    Public Sub DecisionCriteria_IsSavedAndReadBack()
        Dim criteria As DecisionCriteria = DecisionCriteria.NewDecisionCriteria(Guid.NewGuid())
        criteria.Description = "Price under budget"
        criteria.Rank = 2
        criteria.UniqueAdvantage = "Local support"
        criteria.Save()

        Dim stored As DecisionCriteria = DecisionCriteria.GetDecisionCriteria(criteria.Id)
        Assert.Equal("Price under budget", stored.Description)
        Assert.Equal(2, stored.Rank)
    End Sub
End Class
