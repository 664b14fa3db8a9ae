' Data-entry form for a single opportunity, built on the shared DataForm base. When a data source
' arrives, it binds the main data control's fields, the detail field list and, outside group edit,
' the custom tabs. Editing depends on module edit permission and on ownership. Before saving, it
' checks the required fields. It also keeps the account and contact combos in step with the
' current item, and remembers its window size between sessions.
Option Strict Off
Option Explicit On 

Imports System.Windows.Forms
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.Objects
Imports WellaBex.Utility.Core
Imports WellaBex.CommonData.Schedule
Imports WellaBex.CommonData.BusinessObjects
Imports WellaBex.CommonData.DataManagement

Public Class OpportunitiesDataForm
    Inherits DataForm

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Runs after InitializeComponent, so the saved size replaces the designer size. It is
        ' written back when the form closes.
        Me.Size = My.Settings.OpportFormSize

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Protected Overrides Function CanEditCurrentItem() As Boolean
        ' Without edit permission, the item is replaced by Nothing, so the method falls through to
        ' False.
        Dim opportunity As Opportunity = If(WellaBexApp.HasAccessToModule(ObjectTypeID.OpportunityID, AccessPermissionLevels.Edit), DirectCast(CurrentItem, Opportunity), Nothing)
        If opportunity IsNot Nothing Then
            ' The ownership check is skipped in advanced search and for unsaved new items, so any
            ' user with edit permission may edit those.
            If Not IsAdvancedSearch AndAlso Not opportunity.IsNew AndAlso Not Settings.IsOwner(opportunity, OwnershipMode.Normal) Then
                Return False
            End If

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The same flag reaches all three child controls, so main fields, detail fields and tabs
    ''' always share one editable state.
    ''' </summary>
    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)
        Me.OpportunityMainDataControl1.Enabled = canEdit
        Me.OpportunityFieldListEditControl1.Enabled = canEdit
        Me.OpportunityDataTabsControl1.SetEditable(canEdit)
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()

        ' With no source, the tabs lose both their data source and binding context, which detaches
        ' them from the previous item.
        If (Me.DataSource Is Nothing) Then
            Me.OpportunityDataTabsControl1.DataSource = Nothing
            Me.OpportunityDataTabsControl1.BindingContext = Nothing

        Else

            AddBinding(OpportunityMainDataControl1.cmbAccount, "SelectedId", "AccountId")
            AddBinding(OpportunityMainDataControl1.cmbProduct, "SelectedId", "ProductId")
            AddBinding(OpportunityMainDataControl1.cmbSalesStage, "SelectedId", "SalesStageId")
            AddBinding(OpportunityMainDataControl1.cmbLeadSource, "SelectedId", "LeadSourceId")
            AddBinding(OpportunityMainDataControl1.cmbOwner, "SelectedUserId", "OwnerId")
            AddBinding(OpportunityMainDataControl1.txtOpportunity, "Text", "Title")
            AddBinding(OpportunityMainDataControl1.cmbContact, "SelectedId", "ContactId")
            AddBinding(OpportunityMainDataControl1.txtAmount, "Value", "Amount")
            AddBinding(OpportunityMainDataControl1.txtCost, "Value", "Cost")
            ' In group edit, Enabled is not bound. Both amount and cost follow the single
            ' EnableEditCost property.
            If Not Me.IsGroupEdit Then
                AddBindingNotClear(OpportunityMainDataControl1.txtCost, "Enabled", "EnableEditCost")
                AddBindingNotClear(OpportunityMainDataControl1.txtAmount, "Enabled", "EnableEditCost")
            End If

            AddBinding(OpportunityMainDataControl1.txtDescription, "Text", "Description")
            AddBinding(OpportunityMainDataControl1.txtNextStep, "Text", "NextStep")
            AddBinding(OpportunityMainDataControl1.LeadBox, "Value", "LeadID")
            AddBinding(OpportunityMainDataControl1.calendarCloseDate, "Value", "CloseDate")
            AddBinding(OpportunityMainDataControl1.calendarEnteredDate, "Value", "EnteredDate")
            AddBinding(OpportunityFieldListEditControl1, "DataSource", "DetailDatas")

            AddBinding(OpportunityMainDataControl1.cmbCampaign, "SelectedId", "CampaignId")

            ' The tabs get the form's own BindingContext, so they track the same current item.
            ' Both are set before BindCustomTabs is called.
            If Not Me.IsGroupEdit Then
                Me.OpportunityDataTabsControl1.DataSource = Me.DataSource
                Me.OpportunityDataTabsControl1.BindingContext = Me.BindingContext
                Me.OpportunityDataTabsControl1.BindCustomTabs()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Group edit skips every check. Each remaining check either sets or clears its error, so stale
    ''' messages vanish on revalidation. The checks also keep going after a failure, so all errors
    ''' show at once. For example, with accounts required, empty account, contact and title produce
    ''' three errors and False.
    ''' </summary>
    Public Overrides Function ValidateData() As Boolean
        'return true if no data provided for group edit
        If Me.IsGroupEdit Then Return True

        Dim valid As Boolean = True
        If ConnectionManager.CheckOpportunitiesRequireAccount() Then

            If Me.OpportunityMainDataControl1.cmbAccount.SelectedId.Equals(Guid.Empty) Then
                Me.errorProvider.SetError(Me.OpportunityMainDataControl1.cmbAccount, "Account is required.")
                valid = False
            Else
                Me.errorProvider.SetError(Me.OpportunityMainDataControl1.cmbAccount, "")
            End If
            If Me.OpportunityMainDataControl1.cmbContact.SelectedId.Equals(Guid.Empty) Then
                Me.errorProvider.SetError(Me.OpportunityMainDataControl1.cmbContact, "Contact is required.")
                valid = False
            Else
                Me.errorProvider.SetError(Me.OpportunityMainDataControl1.cmbContact, "")
            End If
        End If

        ' Only null or empty fails here; a title of spaces passes.
        If String.IsNullOrEmpty(Me.OpportunityMainDataControl1.txtOpportunity.Text) Then
            Me.errorProvider.SetError(Me.OpportunityMainDataControl1.txtOpportunity, "Opportunity name is required.")
            valid = False
        Else
            Me.errorProvider.SetError(Me.OpportunityMainDataControl1.txtOpportunity, "")
        End If

        Return valid
    End Function


    ''' <summary>
    ''' Runs whenever the current item changes. With no item, both combos are made writable again.
    ''' </summary>
    Private Sub OpportunitiesDataForm_CurrentItemChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.CurrentItemChanged
        Dim opportunity As Opportunity = DirectCast(Me.CurrentItem, Opportunity)

        If opportunity Is Nothing Then
            OpportunityMainDataControl1.cmbContact.ReadOnly = False
            OpportunityMainDataControl1.cmbAccount.ReadOnly = False

        Else
            ' User updates are switched off while the combos get the item's id and display name,
            ' and switched back on only after both are set.
            OpportunityMainDataControl1.EnableUserUpdates(False)
            OpportunityMainDataControl1.cmbContact.UpdateReadOnly(opportunity.ContactId, opportunity.PartnerName)
            OpportunityMainDataControl1.cmbAccount.UpdateReadOnly(opportunity.AccountId, opportunity.AccountName)
            OpportunityMainDataControl1.EnableUserUpdates(True)

        End If

    End Sub

    ''' <summary>
    ''' Stores the current size and saves settings at once, so the constructor can restore it next
    ''' time.
    ''' </summary>
    Private Sub DataForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.OpportFormSize = Me.Size

        My.Settings.Save()
    End Sub

End Class
