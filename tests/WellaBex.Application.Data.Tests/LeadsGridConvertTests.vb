Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Leads > Convert Lead on the Leads grid: the lead's row, selected, converted through the grid's command and its
''' convert dialog, reads the Converted status.
''' </summary>
Partial Public Class ReportAndGridTests

    <Fact>
    Public Sub LeadsGrid_ConvertLead_RowShowsConverted()
        Dim lead As Lead = Lead.NewLead()
        lead.CompanyName = "Grid Convert " & Guid.NewGuid().ToString("N").Substring(0, 6)
        lead.FirstName = "Gina"
        lead.LastName = "Grid"
        lead.SaveObject()
        Dim shown As Object = Nothing

        OnUi(Sub()
                 Using host As New Form With {.Size = New Drawing.Size(800, 400)}, view As New LeadsDevXGridView With {.Dock = DockStyle.Fill}
                     host.Controls.Add(view)
                     host.Show()
                     view.SetDataProvider(New LeadsDataProvider(True))
                     Dim gridView = DataFormTests.Member(Of DevExpress.XtraGrid.Views.Grid.GridView)(view, "GridView")
                     gridView.ClearSelection()
                     gridView.FocusedRowHandle = gridView.LocateByValue("LeadID", lead.LeadID)
                     gridView.SelectRow(gridView.FocusedRowHandle)
                     Dim convert As New Janus.Windows.UI.CommandBars.CommandEventArgs(DataFormTests.Member(Of Janus.Windows.UI.CommandBars.UICommand)(view, "cmdConvertLead"))
                     view.GetType().GetMethod("commandManager_CommandClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(view, {view, convert})
                     shown = gridView.GetRowCellValue(gridView.LocateByValue("LeadID", lead.LeadID), "LeadStatusID")
                 End Using
             End Sub,
             Sub(dialog) dialog.AcceptButton.PerformClick())

        Assert.Equal(CommonData.ObjectTypeID.LeadStatusID_Converted, shown)
    End Sub
End Class
