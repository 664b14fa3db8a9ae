' Declares the designer-generated half of a Windows Form: its disposal logic, the Janus check
' boxes, labels and flow panel it contains, and private references to a field validator and to
' security editor interfaces. Disposal first releases the designer's component container and then
' always hands off to the base Form. The check boxes come in Edit/Delete pairs, one pair per area
' such as Account, Contact, Opp, Quotation, Sale, Calendar, Leads, Cases, Campaigns and
' Dashboards.
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.Tab
Imports Janus.Windows.EditControls
Imports WellaBex.BusinessLayer.Management
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AccessProfileForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base Form disposal runs even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call; on the finalizer path
            ' disposing is False and managed components are left alone. The null check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on both paths so the base Form always releases its own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents chkActionLeadManager As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chkAccountEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkAccountDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkContactEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkContactDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkOppEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkOppDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkQuotationEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkQuotationDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkActEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkSaleEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkSaleDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkActDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCalendarDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCalendarEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkLeadsEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkLeadsDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCasesEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCasesDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCampaignsEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCampaignsDeleteShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkDashboardsEditShared As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkDashboardsDeleteShared As Janus.Windows.EditControls.UICheckBox
    ''' <summary>
    ''' A FlowLayoutPanel places its children in insertion order, so adding or removing manager
    ''' action check boxes shifts the layout of the rest.
    ''' </summary>
    Friend WithEvents panelManagerActions As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents chkActionAccountOwnerManager As Janus.Windows.EditControls.UICheckBox

    ''' <summary>
    ''' No value is assigned in this declaration, so the field is Nothing until set.
    ''' </summary>
    Private _fieldValidator As FieldNameValidator

    ''' <summary>
    ''' These three fields are typed as interfaces, so this code depends only on their contracts;
    ''' each is Nothing until assigned.
    ''' </summary>
    Private profileEditor As ISecurityEditorProfile
    Private profileFactory As ISecurityEditorFactory
    Private actionsEditor As IElementPermissionEditor
End Class
