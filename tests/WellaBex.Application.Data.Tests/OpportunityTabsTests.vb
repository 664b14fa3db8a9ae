Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' The Opportunities folder's tabs as the main window joins them to its list (MainForm.OnCurrentItemChanged): the tabs
''' control's BindingContext read, then set to the list view's; its DataSource the list; a selection moving the list's
''' position, then the record change. The Products page reads its lines from the opportunity its binding stands on.
''' </summary>
<Collection("Local database")>
Public Class OpportunityTabsTests
    Public Sub New(ByVal db As LocalDatabase)
    End Sub

    <Fact>
    Public Sub ProductsTab_FollowsTheSelectedOpportunity()
        Dim list As New List(Of Opportunity)
        For Each title In {"First", "Second"}
            Dim saved As Opportunity = Opportunity.NewOpportunity()
            saved.Title = title & " " & Guid.NewGuid().ToString("N").Substring(0, 8)
            saved.SaveObject()
            list.Add(Opportunity.GetOpportunity(saved.OpportunityID))
        Next
        Dim second As Opportunity = list(1)
        Dim shown As Object = Nothing
        DataFormTests.EnsureUiThread()
        DataFormTests.uiThread.Invoke(New Action(
            Sub()
                Using tabs As New OpportunityDataTabsControl()
                    Dim listContext As New BindingContext()
                    If tabs.BindingContext IsNot listContext Then tabs.BindingContext = listContext
                    tabs.DataSource = list
                    listContext(list).Position = 1
                    tabs.OnRecordChanged(second)
                    Dim products As Control = DirectCast(GetType(OpportunityDataTabsControl).GetField("productsDataPageControl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(tabs), Control)
                    shown = products.DataBindings("DataSource").BindingManagerBase.Current
                End Using
            End Sub))

        Assert.Same(second, shown)
    End Sub
End Class
