' Edits per-sales-region planning data: choosing a region saves the region shown before, then
' loads the new region's stored GraceXmlData into the text boxes and three combo-driven factor
' editors. TextChanged handlers write each edit straight into the shared xmlData field, so saving
' only has to store that object in the region's NamedObject, which SaveChanges creates on first
' save. Each ComboHandler keeps one GraceFactor per combo item and swaps the detail boxes when the
' selection changes. The browse button exports a report whose rows are filtered to the region's
' users, with one plan row built from xmlData.
Imports WellaBex.BusinessLayer
Imports WellaBex.Application.Grace

Public Class NamedObjectDataControl_Grace

  ''' <summary>
  ''' RebindCombo runs only at run time, so the designer never queries GlobalCache. Only the
  ''' obstacles handler gets a rating box. Choosing a region calls Assign on all three handlers, so
  ''' they must exist before a region is picked.
  ''' </summary>
  Private Sub MainDataControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If Not Me.DesignMode Then
      RebindCombo()
    End If
    obstaclesHandler = New ComboHandler()
    obstaclesHandler.UiCombo = cmbSelectObstacle
    obstaclesHandler.ratingBox = txtRating
    obstaclesHandler.textBox = txtSolutionPlan
    personalTopicHandler = New ComboHandler()
    personalTopicHandler.UiCombo = cmbPersonalTopic
    personalTopicHandler.textBox = txtPersonalTopic
    territoryTopicHandler = New ComboHandler()
    territoryTopicHandler.UiCombo = cmbTerritoryTopic
    territoryTopicHandler.textBox = txtTerritoryTopic

  End Sub

  ''' <summary>
  ''' Fills the region list with enabled sale regions, skipping any whose Id is empty. Each item's
  ''' value is the region Guid that cmbRegion_SelectedIndexChanged reads back. SelectedIndex -1
  ''' leaves no region chosen.
  ''' </summary>
  Private Sub RebindCombo()
    UiTab1.Visible = False
    cmbRegion.Items.Clear()
    Dim salerRegionItems = GlobalCache.Instance.GetSaleRegionsEnabled()
    For Each t In salerRegionItems
      If t.Id <> Guid.Empty Then
        cmbRegion.Items.Add(t.Name, t.Id)
      End If
    Next
    cmbRegion.SelectedIndex = -1
  End Sub

  Private Sub UiTab1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles UiTab1.SelectedTabChanged
  End Sub

  ''' <summary>
  ''' Does nothing while the ID is Guid.Empty. The NamedObject shares the sale region's Guid. If
  ''' none exists yet, one is created with that ID, typed as a sale region and named after the
  ''' region when the region is found.
  ''' </summary>
  Private Sub SaveChanges()
    If xmlData.ID <> Guid.Empty Then
      Dim n As NamedObject = NamedObject.GetNamedObject(xmlData.ID)
      If n Is Nothing Then
        n = NamedObject.NewNamedObject(xmlData.ID)
        n.ObjectTypeID = WellaBex.CommonData.ObjectTypeID.SaleRegionID
        Dim sl = SaleRegion.GetSaleRegion(xmlData.ID)
        If sl IsNot Nothing Then
          n.Name = sl.Name
        End If
      End If
      n.SaveData(Of GraceXmlData)(xmlData)
      n.SaveObject()
    End If
  End Sub

  Private Sub cmbRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegion.SelectedIndexChanged
    ' Saves before xmlData is replaced below, so edits to the region shown before are stored under
    ' that region's ID.
    SaveChanges()
    UiTab1.Visible = cmbRegion.SelectedIndex >= 0
    If UiTab1.Visible Then
      Dim tmpId As Guid
      Dim tmpNamedObject As NamedObject

      tmpId = CType(cmbRegion.SelectedValue, Guid)
      ' Starts empty, so a region with no stored data shows none of the previous region's plans.
      xmlData = New GraceXmlData()
      tmpNamedObject = NamedObject.GetNamedObject(tmpId)
      If tmpNamedObject IsNot Nothing Then
        tmpNamedObject.ReadData(Of GraceXmlData)(xmlData)
      End If

      ' Set after ReadData so the ID always matches the selected region, whatever the stored data
      ' held.
      xmlData.ID = tmpId

      txtLongRangePlans.Text = xmlData.LongTermDevelopment
      txtPlanForGAP.Text = xmlData.PlanForGap
      ' Needs at least five CompetitorPlans entries. Setting each Text raises
      ' Competitor1_TextChanged, which writes the same value back into xmlData.
      LoadCompetitorPlan(xmlData.CompetitorPlans(0), Competitor1, TheirValue1, OurValue1, ActionPlan1)
      LoadCompetitorPlan(xmlData.CompetitorPlans(1), Competitor2, TheirValue2, OurValue2, ActionPlan2)
      LoadCompetitorPlan(xmlData.CompetitorPlans(2), Competitor3, TheirValue3, OurValue3, ActionPlan3)
      LoadCompetitorPlan(xmlData.CompetitorPlans(3), Competitor4, TheirValue4, OurValue4, ActionPlan4)
      LoadCompetitorPlan(xmlData.CompetitorPlans(4), Competitor5, TheirValue5, OurValue5, ActionPlan5)
      ' Assign returns a set merged against the combo items, so each stored array becomes one
      ' factor per item.
      xmlData.BusinessObstacles = obstaclesHandler.Assign(xmlData.BusinessObstacles)
      xmlData.PersonalFactors = personalTopicHandler.Assign(xmlData.PersonalFactors)
      xmlData.ShortTermDevelopment = territoryTopicHandler.Assign(xmlData.ShortTermDevelopment)

    End If
    btnBrowse.Enabled = UiTab1.Visible
    btnSave.Enabled = UiTab1.Visible
  End Sub


  Private Shared Sub LoadCompetitorPlan(ByVal plan As GraceCompetitorPlan, ByVal c As Control, ByVal t As Control, ByVal o As Control, ByVal a As Control)
    c.Text = plan.CompetitorName
    t.Text = plan.TheirValue
    a.Text = plan.ActionPlan
    o.Text = plan.OurValue
  End Sub

  Private Sub txtPlanForGAP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPlanForGAP.TextChanged
    xmlData.PlanForGap = txtPlanForGAP.Text
  End Sub

  Private Sub txtLongRangePlans_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongRangePlans.TextChanged
    xmlData.LongTermDevelopment = txtLongRangePlans.Text
  End Sub

  ''' <summary>
  ''' Handles all twenty competitor controls, and the control name gives both slot and field. For
  ''' OurValue3, the last character 3 gives index 2 and the prefix ourvalue picks OurValue. Only one
  ''' trailing digit is read: a name without one fails in Int32.Parse, and an unknown prefix throws
  ''' NotImplementedException.
  ''' </summary>
  Private Sub Competitor1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Competitor5.TextChanged, _
              ActionPlan5.TextChanged, ActionPlan4.TextChanged, ActionPlan3.TextChanged, ActionPlan2.TextChanged, ActionPlan1.TextChanged, _
              OurValue5.TextChanged, OurValue4.TextChanged, OurValue3.TextChanged, OurValue2.TextChanged, OurValue1.TextChanged, _
              TheirValue5.TextChanged, TheirValue4.TextChanged, TheirValue3.TextChanged, TheirValue2.TextChanged, TheirValue1.TextChanged, _
              Competitor4.TextChanged, Competitor3.TextChanged, Competitor2.TextChanged, Competitor1.TextChanged
    Dim cntrl = DirectCast(sender, Control)
    Dim idx As Int32
    Dim name As String
    name = cntrl.Name
    idx = Int32.Parse(name.Substring(name.Length - 1, 1)) - 1

    Dim cp = xmlData.CompetitorPlans(idx)
    Select Case name.Substring(0, name.Length - 1).ToLower()
      Case "competitor"
        cp.CompetitorName = cntrl.Text
      Case "theirvalue"
        cp.TheirValue = cntrl.Text
      Case "ourvalue"
        cp.OurValue = cntrl.Text
      Case "actionplan"
        cp.ActionPlan = cntrl.Text
      Case Else
        Throw New NotImplementedException()
    End Select
    ' Writing the element back keeps the edit whether cp refers to the stored plan or holds a
    ' copy.
    xmlData.CompetitorPlans(idx) = cp

  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
    SaveChanges()
  End Sub

  ''' <summary>
  ''' Runs only while the Accounts folder is active, because the export works on that view's data.
  ''' It passes the GRACE Concrete.xls template from the Reports\Grace templates folder, with
  ''' FilterAndGetDs as the callback that shapes the data.
  ''' </summary>
  Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
    If WellaBexApp.MainForm.CurrentFolder.FolderName <> "Accounts" Then
      MessageBox.Show("To run this demo method, switch to Accounts tab and click List All")
      Return
    End If
    MessageBox.Show("This demo method will merge this object with data currently selected on the Accounts tab")
    Using ds As New DataSet
      WellaBexApp.MainForm.CurrentContentView.ExportReport( _
        System.IO.Path.Combine(WellaBexApp.GetTemplatesFolder(System.IO.Path.Combine("Reports", "Grace"), False), "GRACE Concrete.xls"), _
      AddressOf FilterAndGetDs)
    End Using
  End Sub

  Private Function FilterAndGetDs(ByVal dt As DataTable) As DataSet
    Dim users = GlobalCache.Instance.GetUserListFull()
    ' Both login and full names are added, so an Owner holding either one matches, ignoring case
    ' under the current culture.
    Dim dictUsers As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
    Dim regionID = xmlData.ID
    For Each user In users
      If user.SalesRegionID = regionID Then
        dictUsers.Add(user.UserName)
        dictUsers.Add(user.FullName)
      End If
    Next
    ' Rows are collected first and removed afterwards, since removing inside the indexed loop
    ' would shift rows and skip some. The caller's table itself is changed.
    Dim rowsToRemove As New List(Of DataRow)
    For i = 0 To dt.Rows.Count - 1
      Dim owner = CStr(dt.Rows(i)("Owner"))
      If Not dictUsers.Contains(owner) Then
        rowsToRemove.Add(dt.Rows(i))
      End If
    Next
    For Each row In rowsToRemove
      dt.Rows.Remove(row)
    Next
    Dim newds As New DataSet
    Dim newdt = newds.Tables.Add("Single_Territory Plan")
    ' Keys become the column names of one row. With five competitor plans this gives PLAN_GAP,
    ' COMPETITOR1 through ACTIONPLAN5 (twenty keys), the factor keys and LONG_PLANS.
    ' Dictionary.Add throws ArgumentException if a factor key repeats any other key.
    Dim dict As New Dictionary(Of String, String)
    dict.Add("PLAN_GAP", xmlData.PlanForGap)
    For i = 1 To xmlData.CompetitorPlans.Count
      Dim comp = xmlData.CompetitorPlans(i - 1)
      dict.Add("COMPETITOR" & i.ToString(), comp.CompetitorName)
      dict.Add("THEIRVALUE" & i.ToString(), comp.TheirValue)
      dict.Add("OURVALUE" & i.ToString(), comp.OurValue)
      dict.Add("ACTIONPLAN" & i.ToString(), comp.ActionPlan)
    Next
    For Each handler In New ComboHandler() {obstaclesHandler, personalTopicHandler, territoryTopicHandler}
      For Each fact In handler.AllFactors
        If Not String.IsNullOrEmpty(fact.Key) Then
          dict.Add(fact.Key, fact.SolutionPlan)
          ' Only factors of a handler with a rating box, such as obstacles, get an extra column
          ' named R_ plus the factor key.
          If handler.ratingBox IsNot Nothing Then
            dict.Add("R_" & fact.Key, fact.Rating)
          End If
        End If
      Next
    Next
    dict.Add("LONG_PLANS", xmlData.LongTermDevelopment)
    For Each key In dict.Keys
      newdt.Columns.Add(key)
    Next
    Dim newRow = newdt.NewRow
    For Each key In dict.Keys
      newRow(key) = dict(key)
    Next
    newdt.Rows.Add(newRow)
    Return newds
  End Function

  Private Class ComboHandler

    Public WithEvents UiCombo As Janus.Windows.EditControls.UIComboBox

    Public WithEvents ratingBox As Janus.Windows.GridEX.EditControls.EditBox

    Public WithEvents textBox As Janus.Windows.GridEX.EditControls.EditBox

    Private dict As New Dictionary(Of String, GraceFactor)

    Public ReadOnly Property AllFactors As IEnumerable(Of GraceFactor)
      Get
        Return dict.Values
      End Get
    End Property

    ''' <summary>
    ''' Rebuilds the set so there is one factor per combo item. Stored factors with empty keys are
    ''' ignored, items with no stored factor get a blank one, and factors whose key left the combo
    ''' are dropped. For items A, B, C and stored A, D, the result is stored A plus blank B and C.
    ''' The original array is returned when nothing was added or removed.
    ''' </summary>
    Public Function Assign(ByVal data() As GraceFactor) As GraceFactor()
      ' A drop-down list allows no free text, so a selection is always an item key. Setting
      ' MaxDropDownItems to the item count shows every item without scrolling.
      UiCombo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
      UiCombo.MaxDropDownItems = UiCombo.Items.Count
      dict.Clear()
      If data IsNot Nothing Then
        For Each i In data
          If Not String.IsNullOrEmpty(i.Key) Then
            dict(i.Key) = i
          End If
        Next
      End If
      Dim changed = False
      Dim newKeys As New List(Of String)
      For j = 0 To UiCombo.Items.Count - 1
        Dim key = UiCombo.Items(j).Value.ToString()
        If Not dict.ContainsKey(key) Then
          Dim gf As New GraceFactor()
          gf.Key = key
          dict.Add(key, gf)
          changed = True
        End If
        newKeys.Add(key)
      Next
      If data IsNot Nothing Then
        For Each gf In data
          If Not newKeys.Contains(gf.Key) Then
            If gf.Key IsNot Nothing Then dict.Remove(gf.Key)
            changed = True
          End If
        Next
      End If
      ' Refreshes the detail boxes for an item that is already selected, since no selection change
      ' fires here.
      Dim cf = CurrentFactor
      If cf IsNot Nothing Then
        textBox.Text = cf.SolutionPlan
        If ratingBox IsNot Nothing Then
          ratingBox.Text = cf.Rating
        End If
      End If
      If changed Then
        Return dict.Values.ToArray()
      Else
        Return data
      End If
    End Function

    ''' <summary>
    ''' Returns Nothing when no item is selected or no factor has its key, and the TextChanged
    ''' handlers then ignore the edit.
    ''' </summary>
    Private ReadOnly Property CurrentFactor() As GraceFactor
      Get
        Try
          Return dict(UiCombo.SelectedValue.ToString)
        Catch ex As Exception
          Return Nothing
        End Try
      End Get
    End Property

    Private Sub textBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBox.TextChanged
      Dim gf = CurrentFactor
      If gf IsNot Nothing Then
        gf.SolutionPlan = textBox.Text
      End If
    End Sub

    Private Sub ratingBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ratingBox.TextChanged
      Dim gf = CurrentFactor
      If gf IsNot Nothing Then
        gf.Rating = ratingBox.Text
      End If
    End Sub

    Private Sub UiCombo_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiCombo.SelectedItemChanged
      Dim gf = CurrentFactor()
      textBox.Text = gf.SolutionPlan
      If ratingBox IsNot Nothing Then
        ratingBox.Text = gf.Rating
      End If
    End Sub

  End Class

  Private obstaclesHandler As ComboHandler

  Private personalTopicHandler As ComboHandler

  Private territoryTopicHandler As ComboHandler

  ''' <summary>
  ''' Holds the region being edited. Every TextChanged handler writes into it, and SaveChanges
  ''' stores it.
  ''' </summary>
  Private xmlData As GraceXmlData

End Class
