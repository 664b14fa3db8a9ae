' Edits a campaign record in a data form. The binding override ties each editor control to a
' campaign property and, for a normal item, hands the same data source and binding context to the
' tabs control. Editability is pushed to all three child controls, validation requires a name
' unless it is a group edit, and the window size is stored in user settings when the form closes.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects

Public Class CampaignsDataForm
    Inherits DataForm
#Region "Public Methods"
    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    Private WithEvents currentCampaign As Campaign
    Public Sub UpdateReadOnlyFields()


    End Sub
#End Region
#Region "Form Functionality"
    Protected Overrides Sub OnDataSourceChangedInner()
        ' Each AddBinding pairs a control, the control property to bind and a data-source member;
        ' for example, txtName.Text is bound to Name.
        AddBinding(CampaignDataControl1.txtName, "Text", "Name")
        AddBinding(CampaignDataControl1.txtNote, "Text", "Description")
        AddBinding(CampaignDataControl1.txtActualCost, "Value", "ActualCost")
        AddBinding(CampaignDataControl1.txtExpectedResponse, "Value", "ExpectedResponse")
        AddBinding(CampaignDataControl1.txtExpectedRevenue, "Value", "ExpectedRevenue")


        AddBinding(CampaignDataControl1.txtNumberSent, "Value", "NumberSent")

        AddBinding(CampaignDataControl1.cmbOwner, "SelectedUserId", "OwnerUserID")
        AddBinding(CampaignDataControl1.cmbStatus, "SelectedId", "StatusId")
        AddBinding(CampaignDataControl1.cmbType, "SelectedId", "TypeId")

        AddBinding(CampaignDataControl1.calendarEnd, "Value", "EndDate")
        AddBinding(CampaignDataControl1.calendarStart, "Value", "StartDate")
        ' The field list editor takes the DetailDatas member as its data source.
        AddBinding(CampaignFieldListEditControl1, "DataSource", "DetailDatas")

        AddBinding(CampaignDataControl1, "CampaignId", "CampaignID")

        If IsNormalItem Then
            ' Sharing the form's BindingContext keeps the tabs on the same current record as the
            ' form's own bindings. BindCustomTabs runs only after the data source is assigned.
            CampaignDataTabsControl1.BindingContext = Me.BindingContext
            CampaignDataTabsControl1.DataSource = DataSource
            CampaignDataTabsControl1.BindCustomTabs()
        End If

    End Sub

    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)
        CampaignDataControl1.Enabled = canEdit
        CampaignFieldListEditControl1.Enabled = canEdit
        CampaignDataTabsControl1.SetEditable(canEdit)
    End Sub
    Public Overrides Function ValidateData() As Boolean
        ' A group edit skips the name check and reports success.
        If IsGroupEdit Then Return True

        Dim result As Boolean = True

        If String.IsNullOrWhiteSpace(CampaignDataControl1.txtName.Text) Then
            errorProvider.SetError(CampaignDataControl1.txtName, "Name is required.")
            result = False
        Else
            ' An empty message clears an error icon set by an earlier failed check.
            errorProvider.SetError(CampaignDataControl1.txtName, "")
        End If


        Return result
    End Function

#End Region

#Region " Form items and Methods "
    Private Sub DataForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.QuoteFormSize = Me.Size
        My.Settings.Save()
    End Sub

#End Region

End Class
