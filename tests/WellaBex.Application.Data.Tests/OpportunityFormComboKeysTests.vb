Imports System.ComponentModel
Imports System.Windows.Forms
Imports Janus.Windows.EditControls
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>Escape and Enter in an open list of the opportunity form; a saved value drawn before its list is filled (near issue 37).</summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub OpportunityForm_EscapeOrEnterInAnOpenList_ClosesTheListNotTheForm()
        Dim leadSource As UIComboBox = Nothing
        Dim openAfter As New List(Of Boolean)
        ' The key as the message loop hands it to the focused list, which is open.
        Dim press As Action(Of Form, Keys) =
            Sub(form, key)
                leadSource.DroppedDown = True
                leadSource.PreProcessMessage(Message.Create(leadSource.Handle, &H100, New IntPtr(key), IntPtr.Zero))
                openAfter.Add(form.DialogResult = DialogResult.None)
            End Sub
        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function()
                    Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "Opportunity"})
                    form.DataSource = New BindingList(Of Opportunity)({Opportunity.NewOpportunity()})
                    Return form
                End Function,
                Sub(form)
                    leadSource = Member(Of UIComboBox)(Member(Of Control)(Member(Of Control)(form, "OpportunityMainDataControl1"), "cmbLeadSource"), "Combo")
                    leadSource.Focus()
                End Sub,
                Sub(form) press(form, Keys.Escape),
                Sub(form) press(form, Keys.Return),
                Sub(form) form.CancelButton.PerformClick())
        End Using
        Assert.Equal({True, True}, openAfter)
    End Sub

    <Fact>
    Public Sub OpportunityForm_SavedLeadSource_IsDrawnBeforeItsListIsFilledAsAfter()
        Dim webForm As Guid = GlobalCache.Instance.GetLeadSources().EnsureIdForName("Web Form " & Guid.NewGuid().ToString("N").Substring(0, 8))
        GlobalCache.ClearCache()
        Dim saved As Opportunity = Opportunity.NewOpportunity()
        saved.Title = "Drawn"
        saved.LeadSourceId = webForm
        saved.SaveObject()
        Dim fields As Control = Nothing, leadSource As UIComboBox = Nothing
        Dim drawn As New List(Of Byte())
        Dim draw As Action =
            Sub()
                Using bitmap As New Drawing.Bitmap(leadSource.Width, leadSource.Height), stream As New IO.MemoryStream()
                    leadSource.DrawToBitmap(bitmap, New Drawing.Rectangle(Drawing.Point.Empty, bitmap.Size))
                    bitmap.Save(stream, Drawing.Imaging.ImageFormat.Bmp)
                    drawn.Add(stream.ToArray())
                End Using
            End Sub
        Using bindHost As New UiBindHost()
            ' Opened with Edit: drawn before the list is filled (on first Enter), then after, with the focus gone on.
            ShowDialogWithSteps(
                Function()
                    Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Opportunity"})
                    form.DataSource = New BindingList(Of Opportunity)({Opportunity.GetOpportunity(saved.OpportunityID)})
                    Return form
                End Function,
                Sub(form)
                    fields = Member(Of Control)(form, "OpportunityMainDataControl1")
                    leadSource = Member(Of UIComboBox)(Member(Of Control)(fields, "cmbLeadSource"), "Combo")
                    draw()
                    leadSource.Focus()
                End Sub,
                Sub(form) Member(Of Control)(fields, "txtOpportunity").Focus(),
                Sub(form) draw(),
                Sub(form) form.CancelButton.PerformClick())
        End Using
        Assert.Equal(drawn(1), drawn(0))
    End Sub
End Class
