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
End Class
