Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Xunit

''' <summary>
''' A new opportunity and a new quotation with two lines, added as their Products &amp; Services tab adds them
''' (DocumentItem.NewDocumentItem for the document, then GetItems(chapter).AddItem), saved as the form's OK saves
''' them and read back from the database with both lines.
''' </summary>
<Collection("Local database")>
Public Class DocumentItemsSaveTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    Private Shared Sub AddTwoLines(ByVal document As IDocumentObject)
        For Each price As Decimal In {5D, 7D}
            Dim line As DocumentItem = DocumentItem.NewDocumentItem(document.Id)
            line.Quantity = 1
            line.ListPrice = price
            document.GetItems(0).AddItem(line)
        Next
        document.UpdateCalculations()
    End Sub

    <Fact>
    Public Sub NewOpportunity_WithTwoLines_SavesAndReadsBackBoth()
        Dim opportunity As Opportunity = Opportunity.NewOpportunity()
        opportunity.Title = "Two lines " & Guid.NewGuid().ToString("N").Substring(0, 8)
        AddTwoLines(opportunity)
        opportunity.SaveObject()

        Dim stored As Opportunity = Opportunity.GetOpportunity(opportunity.OpportunityID)
        Assert.Equal(opportunity.Title, stored.Title)
        Assert.Equal(New Decimal() {5D, 7D}, stored.Items.Select(Function(i) i.ListPrice).OrderBy(Function(p) p).ToArray())
    End Sub

    <Fact>
    Public Sub NewOpportunity_WithNoAccount_HasAnEmptyAddressAndCountry()
        Dim opportunity As Opportunity = Opportunity.NewOpportunity()

        Assert.True(String.IsNullOrEmpty(opportunity.City))
        Assert.True(opportunity.Country.IsEmpty)
    End Sub

    <Fact>
    Public Sub NewQuotation_WithTwoLines_SavesAndReadsBackBoth()
        Dim quotation As Quotation = Quotation.NewQuotation()
        quotation.Description = "Two lines " & Guid.NewGuid().ToString("N").Substring(0, 8)
        AddTwoLines(quotation)
        quotation.SaveObject()

        Dim stored As Quotation = Quotation.GetQuotation(quotation.QuotationID)
        Assert.Equal(quotation.Description, stored.Description)
        Assert.Equal(New Decimal() {5D, 7D}, stored.Items.Select(Function(i) i.ListPrice).OrderBy(Function(p) p).ToArray())
    End Sub

    <Fact>
    Public Sub QuotationDetail_OfAFieldNotDefined_KeepsItsValueWhenSavedAgain()
        Dim quotation As Quotation = Quotation.NewQuotation()
        quotation.Description = "Detail " & Guid.NewGuid().ToString("N").Substring(0, 8)
        quotation.SaveObject()
        Dim rowId As Guid = Guid.NewGuid()
        Using cmd As WellaBex.DataLayer.CommandHelper = WellaBex.DataLayer.DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", rowId)
            cmd.AddParameter("@field", Guid.NewGuid())
            cmd.AddParameter("@quotation", quotation.QuotationID)
            cmd.ExecuteNonQuery("INSERT INTO [QuotationDetailData] ([QuotationDetailDataId],[QuotationDetailFieldId],[QuotationId],[Data],[LastEditDate],[CreationDate]) VALUES (@id,@field,@quotation,'blue',GETDATE(),GETDATE())")
        End Using

        Dim detail As QuotationDetailData = QuotationDetailData.GetQuotationDetailData(rowId)
        detail.SetUpdated(New UpdateScope())
        detail.SaveObject()

        Using cmd As WellaBex.DataLayer.CommandHelper = WellaBex.DataLayer.DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", rowId)
            Assert.Equal("blue", Convert.ToString(cmd.ExecuteScalar("SELECT [Data] FROM [QuotationDetailData] WHERE [QuotationDetailDataId] = @id")))
        End Using
    End Sub
End Class
