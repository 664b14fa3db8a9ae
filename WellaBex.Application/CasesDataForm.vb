' Edit form for a case record, built on DataForm. It switches its three case controls between
' editable and read-only, and passes its data source and binding context to the tabs control
' except in group edit. It also saves its size to user settings when it closes.
Imports WellaBex.BusinessLayer
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports Janus.Windows.GridEX
Imports System.ComponentModel
Imports WellaBex.BusinessLayer.PO
Imports WellaBex.BusinessLayer.BusinessObjects

Public Class CasesDataForm
    Inherits DataForm

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private WithEvents currentCase As CaseGeneral

    Public Sub UpdateReadOnlyFields()

    End Sub


    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)
        CaseDataControl1.Enabled = canEdit
        CaseFieldListEditControl1.Enabled = canEdit
        CaseDataTabsControl1.SetEditable(canEdit)
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()

        If Not Me.IsGroupEdit Then
            ' The tabs control shares the form's BindingContext, so it follows the same current
            ' record as the form's other bound controls; both are assigned before BindCustomTabs
            ' runs.
            CaseDataTabsControl1.BindingContext = Me.BindingContext
            CaseDataTabsControl1.DataSource = Me.DataSource
            CaseDataTabsControl1.BindCustomTabs()
        End If

    End Sub


    Public Overrides Function ValidateData() As Boolean

        If Me.IsGroupEdit Then
            Return True
        End If

        Dim valid = True

        Return valid

    End Function


    Private Sub DataForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The size is written on every close, whatever the CloseReason, and Save persists it.
        My.Settings.QuoteFormSize = Me.Size
        My.Settings.Save()
    End Sub
End Class
