Imports System.Reflection
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Tools > Import (Excel): a row's lead source is found among the stored ones by name, as the import resolves it
''' (MainForm's SaveResultsLogic); only an unknown name makes a new one.
''' </summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub ImportedLeadSource_NamedInOtherCase_IsTheStoredOne()
        Dim stored As NamedObject = NamedObjects.GetNamedObjects(CommonData.ObjectTypeID.LeadSourceTypeID, False).AddNew
        stored.Name = "Trade Show " & Guid.NewGuid().ToString("N").Substring(0, 8)
        stored.Enabled = True
        stored.SaveObject()
        Dim logic As Object = Activator.CreateInstance(GetType(MainForm).GetNestedType("SaveResultsLogic", BindingFlags.NonPublic), True)

        Dim id As Object = logic.GetType().GetMethod("GetLeadSourceID", {GetType(String)}).Invoke(logic, {stored.Name.ToUpperInvariant()})

        Assert.Equal(stored.ID, DirectCast(id, Guid))
    End Sub

    ''' <summary>
    ''' Two rows of a lead import with the same company and names, only one with an email: the import's key matches them
    ''' the same way whichever row comes first.
    ''' </summary>
    <Fact>
    Public Sub ImportedLeadKeys_SameNamesOneWithEmail_MatchTheSameBothWays()
        Dim keyType As Type = GetType(MainForm).GetNestedType("LeadImportUniqueKey", BindingFlags.NonPublic)
        ' As ValueType, not Object: VB copies a boxed structure at each use of an Object, and the fields set would be lost.
        Dim withEmail As ValueType = DirectCast(Activator.CreateInstance(keyType), ValueType)
        Dim withoutEmail As ValueType = DirectCast(Activator.CreateInstance(keyType), ValueType)
        For Each key As ValueType In {withEmail, withoutEmail}
            keyType.GetField("CompanyName").SetValue(key, "Acme")
            keyType.GetField("FirstName").SetValue(key, "Ann")
            keyType.GetField("LastName").SetValue(key, "Lee")
        Next
        keyType.GetField("Email").SetValue(withEmail, "ann@acme.example")
        Dim sameLead As MethodInfo = keyType.GetMethod("Equals", {keyType})

        Assert.Equal(sameLead.Invoke(withEmail, {withoutEmail}), sameLead.Invoke(withoutEmail, {withEmail}))
    End Sub
End Class
