Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.DataValidation
Imports Xunit

''' <summary>
''' New accounts and contacts as the program makes them (Account.NewAccount, Contact.NewContactByAccountID)
''' checked by the program's rules: the name rule of the data form (the metadata's name validators for
''' the field the name box is bound to), the duplicate check that runs before saving, the dirty state
''' that decides whether leaving the record saves it, and the length limits of the fields.
''' </summary>
<Collection("Local database")>
Public Class AccountAndContactRuleTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    ''' <summary>
    ''' The errors the data form shows for one name box: every name validator of the field, in order,
    ''' each one checking the text the previous one corrected (UiValidationService.ValidateControl).
    ''' </summary>
    Private Shared Function NameErrors(ByVal type As ObjectValidationTypeInfo, ByVal field As String, ByVal text As String) As List(Of ValidationErrorCode)
        Dim service As IDataValidationService = GCF.ServiceMap.GetService(Of IDataValidationService)()
        Dim parameters As ObjectValidationParameters = New ObjectValidationParameters With {.ObjectType = type}.CloneForField(field)
        Dim errors As New List(Of ValidationErrorCode)
        For Each validator In service.GetNameValidators(parameters)
            Dim result As ValidationResult = validator.ValidateName(text, parameters)
            If result.CanBeAutoCorrected AndAlso Not String.IsNullOrWhiteSpace(result.CorrectedValue) Then
                text = result.CorrectedValue
            ElseIf Not result.Success Then
                errors.Add(result.ErrorCode)
            End If
        Next
        Return errors
    End Function

    <Fact>
    Public Sub NewAccount_IsRejectedWithoutACoreName_AndAcceptedWithOne()
        Dim account As Account = Account.NewAccount()

        Assert.True(account.IsNew)
        Assert.Equal(ValidationErrorCode.RequiredValue, Assert.Single(NameErrors(ObjectTypeID.TypeInfoAccount, "CoreName", account.CoreName)))
        account.CoreName = "Tailspin Toys"
        Assert.Empty(NameErrors(ObjectTypeID.TypeInfoAccount, "CoreName", account.CoreName))
        Assert.Equal("Tailspin Toys", CType(account.ToCommonObject(), CAccount).CoreName)
    End Sub

    <Fact>
    Public Sub NewContact_IsRejectedWithoutAName_AndAcceptedWithOne()
        Dim account As Account = Account.NewAccount()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)

        Assert.Equal(ValidationErrorCode.RequiredValue, Assert.Single(NameErrors(ObjectTypeID.TypeInfoContact, "EditableFullName", CType(contact.ToCommonObject(), CContact).EditableFullName)))
        contact.FirstName = "Ada"
        contact.LastName = "Lovelace"
        Dim common As CContact = CType(contact.ToCommonObject(), CContact)
        Assert.Equal("Ada Lovelace", common.EditableFullName)
        Assert.Empty(NameErrors(ObjectTypeID.TypeInfoContact, "EditableFullName", common.EditableFullName))
        Assert.Equal(account.AccountId, contact.AccountId)
    End Sub

    <Fact>
    Public Sub SecondAccountWithAStoredName_IsReportedAsDuplicate_BeforeItIsSaved()
        Dim name As String = "Adventure Works " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim first As Account = Account.NewAccount()
        first.CoreName = name
        first.SaveObject()
        Dim second As Account = Account.NewAccount()
        second.CoreName = name
        Dim table As MetaDataTableInfo = GCF.ServiceMap.GetService(Of IMetaDataProvider)().GetMetaDataInfo(ObjectTypeID.TypeInfoAccount)
        Dim parameters As New ObjectValidationParameters With {.ObjectType = ObjectTypeID.TypeInfoAccount, .AssumeObjectIsNew = True, .ExistingId = second.Id}

        Dim results = table.DataValidators.Select(Function(v) v.Validate(second.ToCommonObject(), parameters)).ToList()

        Assert.Contains(results, Function(r) r.ErrorCode = ValidationErrorCode.DuplicateFound)
        second.CoreName = name & " East"
        Assert.All(table.DataValidators, Sub(v) Assert.True(v.Validate(second.ToCommonObject(), parameters).Success))
    End Sub

    <Fact>
    Public Sub SavedAccount_IsClean_UntilAFieldChanges()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Litware"
        Assert.True(account.IsDirty)
        account.SaveObject()
        Assert.False(account.IsDirty)

        account.CoreName = "Litware"
        Assert.False(account.IsDirty)
        account.CoreName = "Litware Inc"
        Assert.True(account.IsDirty)
        Assert.Equal("Litware Inc", account.Name)
    End Sub

    <Fact>
    Public Sub AccountTypeAssignedBeforeAnUndo_IsStillSaved()
        Dim type As AccountType = AccountType.NewAccountType(False)
        type.Name = "Kind " & Guid.NewGuid().ToString("N").Substring(0, 6)
        type.Save()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Wingtip"
        account.SaveObject()

        account.AccountTypes.Assign(type.AccountTypeId)
        account.BeginEdit()
        account.CancelEdit()
        account.SaveObject()

        Assert.True(Account.GetAccount(account.AccountId).AccountTypes.Contains(type.AccountTypeId))
    End Sub

    <Fact>
    Public Sub LoadedContact_IsClean_UntilAFieldChanges()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Proseware"
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.LastName = "Babbage"
        contact.SaveObject()

        Dim loaded As Contact = Contact.GetContact(contact.ContactId)
        Assert.False(loaded.IsDirty)
        loaded.Email = "charles@example.com"
        Assert.True(loaded.IsDirty)
    End Sub

    <Fact>
    Public Sub TextFields_KeepOnlyAsManyCharactersAsTheirColumnsHold()
        Dim account As Account = Account.NewAccount()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)

        account.CompanyPhone = New String("5"c, 40)
        account.Website = "www." & New String("w"c, 300)
        contact.FirstName = New String("A"c, 40)

        Assert.Equal(32, account.CompanyPhone.Length)
        Assert.Equal(255, account.Website.Length)
        Assert.Equal(32, contact.FirstName.Length)
    End Sub

    <Fact>
    Public Sub BranchFetchedForItsAccount_IsThatAccountsBranch()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Fabrikam"
        account.Address1 = "1 Harbour Road"
        account.SaveObject()

        Dim branch As Branch = Csla.DataPortal.Fetch(Of Branch)(New CriteriaWithParent(account.AccountId))

        Assert.Equal(account.AccountId, branch.AccountId)
        Assert.Equal("1 Harbour Road", branch.Address1)
    End Sub
End Class

''' <summary>
''' A contact's product (the products a contact can be given): its required name and the maximum
''' lengths of its name and description, checked by its validation rules. No database is needed.
''' </summary>
Public Class ContactProductRuleTests

    <Fact>
    Public Sub Name_IsRequired()
        Dim product As ContactProduct = ContactProduct.NewContactProduct(True)
        product.Name = "Support plan"
        Assert.True(product.IsValid)

        product.Name = ""

        Assert.False(product.IsValid)
        Assert.Equal("Name", Assert.Single(product.BrokenRulesCollection).Property)
        product.Name = "Support"
        Assert.True(product.IsValid)
    End Sub

    <Fact>
    Public Sub MaxLengthRules_RejectATooLongNameOrDescription()
        Dim product As ContactProduct = ContactProduct.NewContactProduct(True)
        product.Name = New String("n"c, 32)
        product.Description = New String("d"c, 1024)
        Assert.True(product.IsValid)

        product.Name = New String("n"c, 33)
        Assert.False(product.IsValid)
        Assert.Equal("Name", Assert.Single(product.BrokenRulesCollection).Property)

        product.Name = "Training"
        product.Description = New String("d"c, 1025)
        Assert.False(product.IsValid)
        Assert.Equal("Description", Assert.Single(product.BrokenRulesCollection).Property)
    End Sub
End Class

''' <summary>
''' A product group with its products (ItemGroup.ChildItems), saved as one.
''' </summary>
<Collection("Local database")>
Public Class ItemGroupTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub ProductEditedInItsGroup_IsSavedWithTheGroup()
        Dim group As ItemGroup = ItemGroup.NewItemGroup()
        group.Group = "Tools " & Guid.NewGuid().ToString("N").Substring(0, 6)
        group.SaveObject()
        Dim product As Item = Item.NewItem()
        product.Name = "Hammer"
        product.Number = "H-1"
        product.UofM = "Each"
        product.GroupId = group.ItemGroupId
        product.SaveObject()

        Dim loaded As ItemGroup = ItemGroup.GetItemGroup(group.ItemGroupId)
        loaded.ChildItems.Single().Name = "Claw hammer"
        Assert.True(loaded.IsDirty)
        loaded.SaveObject()

        Assert.Equal("Claw hammer", Item.GetItem(product.ItemId).Name)
    End Sub
End Class
