Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Management
Imports WellaBex.CommonData
Imports Xunit

''' <summary>
''' Tools > Customize as its editors save: a new user with the password typed in the user dialog
''' (UsersEditorControl.AddNew, UsersDataForm), and a new access profile through the profile editor
''' (AccessProfileEditorControl.AddNew, AccessProfileForm's OK).
''' </summary>
<Collection("Local database")>
Public Class CustomizeTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub AccountAndContactTypes2_ListTheirCharacteristics()
        ' The Account Types #2 and Contact Types #2 pages read their lists as characteristic collections.
        For Each list As ICharacteristicCollection In New ICharacteristicCollection() {AccountProducts.GetAccountProducts(), ContactProducts.GetContactProducts()}
            Dim name As String = "Type " & Guid.NewGuid().ToString("N").Substring(0, 6)
            list.AddNew(name)
            Assert.Contains(name, list.Select(Function(c) c.Name).ToList())
        Next
    End Sub

    <Fact>
    Public Sub ContactTypes1_RemovesACharacteristicThroughTheCollection()
        ' Contact Types #1 as the characteristic collection that BusinessCache hands out.
        Dim list As ICharacteristicCollection = ContactTypes.GetContactTypes()
        Dim name As String = "Type " & Guid.NewGuid().ToString("N").Substring(0, 6)
        list.Remove(list.AddNew(name))
        Assert.DoesNotContain(name, list.Select(Function(c) c.Name).ToList())
    End Sub

    <Fact>
    Public Sub ContactType2_IsReadBackOne()
        ' Contact Types #2's Edit and Cancel read a saved type by its id.
        Dim product As ContactProduct = ContactProduct.NewContactProduct(False)
        product.Name = "Partner"
        product.Save()

        Assert.Equal("Partner", ContactProduct.GetContactProduct(product.ContactProductId).Name)
    End Sub

    <Fact>
    Public Sub ContactTab_KeepsItsColumnsFieldIdsWhenReadAgain()
        ' The Contact Tabs page saves a tab with the columns its dialog made (CreateCustomTabForm), each with a field id.
        Dim fieldId As Guid = Guid.NewGuid()
        Dim tab As ContactTab = ContactTab.NewContactTab()
        tab.Name = "Tab " & Guid.NewGuid().ToString("N").Substring(0, 6)
        tab.Columns = New List(Of Col) From {New Col(fieldId, 1, "Shoe size")}
        tab.Save()

        Assert.Equal(fieldId, Assert.Single(ContactTab.GetContactTab(tab.TabId).Columns).FieldID)
    End Sub

    <Fact>
    Public Sub NewProduct_IsNotValidUntilItHasAName()
        ' Products' New: a product is made before its name is typed in.
        Dim product As Product = Product.NewProduct()
        Assert.False(product.IsValid)
        Assert.Equal("Name", Assert.Single(product.BrokenRulesCollection).Property)

        product.Name = "Consulting"
        Assert.True(product.IsValid)
    End Sub

    <Fact>
    Public Sub NewUser_IsSavedWithThePasswordTyped()
        Dim name As String = "clerk" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim newUser As User = Users.GetUsers().CreateNew()
        newUser.UserName = name
        newUser.Password = "s3cret"
        newUser.SaveObject()

        Dim stored As User = Users.GetUsers().Single(Function(u) u.UserName = name)
        Assert.Equal("s3cret", stored.Password)
    End Sub

    <Fact>
    Public Sub UserWithAnUnreadableStoredPassword_KeepsAPasswordWhenEditedAndSaved()
        ' The Users page's Edit of a user whose stored password cannot be decoded, saved with another title.
        Dim user As User = Users.GetUsers().CreateNew()
        user.UserName = "temp" & Guid.NewGuid().ToString("N").Substring(0, 6)
        user.Password = "s3cret"
        user.SaveObject()
        Using cmd As DataLayer.CommandHelper = DataLayer.DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", user.UserId)
            cmd.ExecuteNonQuery("UPDATE [Users] SET [Password] = 'AAAAAAAAAAAAAAAAAAAAAA==' WHERE [UserId] = @id")
        End Using

        Dim edited As User = User.GetUser(user.UserId)
        edited.Title = "Clerk"
        edited.SaveObject()

        Assert.NotEqual("", User.GetUser(user.UserId).ToCommonData().Password)
    End Sub

    <Fact>
    Public Sub User_ModulesDenied_StayDeniedWhenReadAgain()
        ' The Users page lists each user's module flags (AllowLeads, AllowCampaigns, ...).
        Dim user As User = Users.GetUsers().CreateNew()
        user.UserName = "rep" & Guid.NewGuid().ToString("N").Substring(0, 6)
        user.Password = "s3cret"
        user.SaveObject()

        user.AllowLeads = False
        user.AllowCampaigns = False
        user.SaveObject()

        Dim stored As User = User.GetUser(user.UserId)
        Assert.False(stored.AllowLeads)
        Assert.False(stored.AllowCampaigns)
        Assert.True(stored.AllowSales)
    End Sub

    <Fact>
    Public Sub User_CalendarDenied_StaysDeniedWhenReadAgain()
        ' A user's calendar module denied and saved, then read back.
        Dim user As User = Users.GetUsers().CreateNew()
        user.UserName = "desk" & Guid.NewGuid().ToString("N").Substring(0, 6)
        user.Password = "s3cret"
        user.SaveObject()

        user.AllowCalendar = False
        user.SaveObject()

        Assert.False(User.GetUser(user.UserId).AllowCalendar)
    End Sub

    <Fact>
    Public Sub NewAccessProfile_IsSavedWithItsNameAndActionRights()
        Dim name As String = "Clerk " & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim profile As NamedObject = NamedObjects.GetNamedObjects(ObjectTypeID.AccessProfileID, False).CreateNew()
        Dim factory As ISecurityEditorFactory = Nothing
        GCF.GetService(factory)
        Dim editor As ISecurityEditorProfile = factory.GetProfileEditor(profile.ToCommonData())
        editor.ProfileName = name
        editor.GetActionPermissionEditor().SetPermission(PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA, False)
        editor.GetActionPermissionEditor().SetPermission(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINT, True)
        editor.Update()
        profile.SaveObject()

        Dim stored As NamedObject = NamedObjects.GetNamedObjects(ObjectTypeID.AccessProfileID, False).Single(Function(p) p.Name = name)
        Dim actions As IElementPermissionEditor = factory.GetProfileEditor(stored.ID).GetActionPermissionEditor()
        Assert.False(actions.CheckPermission(PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA))
        Assert.True(actions.CheckPermission(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINT))
    End Sub

    <Fact>
    Public Sub NewAccountCustomField_IsAmongTheAccountsFields()
        Dim field As AccountDetailField = AccountDetailField.NewAccountDetailField()
        field.Name = "Region " & Guid.NewGuid().ToString("N").Substring(0, 6)
        field.DataType = "Text"
        field.Enabled = True
        field.Save()
        GlobalCache.ClearCache()

        Dim fields As DAL.DatabaseFieldInfo() = AccountsSnapshotHelper.GetCustomFields(True)

        Dim stored As DAL.DatabaseFieldInfo = Assert.Single(fields, Function(f) f.Id = field.DetailFieldId)
        Assert.Equal(field.Name, stored.Caption)
        Assert.Equal(DAL.DatabaseFieldTypes.Text, stored.FieldType)
    End Sub

    <Fact>
    Public Sub UserOfACustomProfile_GetsTheProfilesDataAccess()
        Dim profile As NamedObject = NamedObjects.GetNamedObjects(ObjectTypeID.AccessProfileID, False).CreateNew()
        Dim factory As ISecurityEditorFactory = Nothing
        GCF.GetService(factory)
        Dim editor As ISecurityEditorProfile = factory.GetProfileEditor(profile.ToCommonData())
        editor.ProfileName = "Desk " & Guid.NewGuid().ToString("N").Substring(0, 6)
        editor.DataAccess = "All"
        profile.SaveObject()
        Dim clerk As User = Users.GetUsers().CreateNew()
        clerk.UserName = "desk" & Guid.NewGuid().ToString("N").Substring(0, 6)
        clerk.Password = "pw"
        clerk.Profile = profile.ID.ToString("N")
        clerk.SaveObject()
        DataLayer.DatabaseHelper.ResetCache()

        Assert.True(DataLayer.DatabaseHelper.IsAccessToAll(clerk.UserId))
        editor.DataAccess = "Individual"
        profile.SaveObject()
        DataLayer.DatabaseHelper.ResetCache()
        Assert.False(DataLayer.DatabaseHelper.IsAccessToAll(clerk.UserId))
    End Sub
End Class
