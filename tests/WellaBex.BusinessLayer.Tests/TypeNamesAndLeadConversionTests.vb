Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Xunit

''' <summary>
''' Tools > Customize's type display names (AccountTypes1EditorControl reads and saves user defined field 21 by id), and
''' Leads > Convert Lead as ConvertLeadForm.ConvertLead makes the contact and saves the lead.
''' </summary>
<Collection("Local database")>
Public Class TypeNamesAndLeadConversionTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub AccountTypes1DisplayName_IsKept()
        Dim field As UserDefinedField = UserDefinedField.GetUserDefinedField(21)
        field.Name = "Kind"
        field.Save()

        Assert.Equal("Kind", UserDefinedField.GetUserDefinedField(21).Name)
    End Sub

    <Fact>
    Public Sub ConvertedLead_IsSavedConverted_WithItsCloseTime()
        Dim lead As Lead = Lead.NewLead()
        lead.CompanyName = "Convert Co " & Guid.NewGuid().ToString("N").Substring(0, 6)
        lead.FirstName = "Cora"
        lead.LastName = "Convert"
        lead.SaveObject()

        lead.CreateContact(LocalDatabase.AdminId)
        lead.SaveObject()

        Dim stored As Lead = Lead.GetLead(lead.LeadID)
        Assert.Equal(ObjectTypeID.LeadStatusID_Converted, stored.LeadStatusID)
        Assert.True(stored.ClosedUtc.HasValue)
    End Sub
End Class
