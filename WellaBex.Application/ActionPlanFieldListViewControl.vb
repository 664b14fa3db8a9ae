' Feeds the action plan detail columns to the inherited field list and handles clicks on its field
' views. Each clicked FieldViewControl is identified by the field name stored in its Tag, which
' picks the action to run.
Imports Janus.Windows.UI.CommandBars
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports Janus.Windows.GridEX
Imports WellaBex.CommonData
Imports WellaBex.Services

Public Class ActionPlanFieldListViewControl
    Inherits FieldListViewControl

    Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleActionPlanDetailsColumns()
    End Function

    Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Ctrl As FieldViewControl = CType(sender, FieldViewControl)
        Dim strName As String = CStr(Ctrl.Tag)
        ' Contact, account, email and phone fields open their related item. The type name and any
        ' unmatched field open the current record for editing.
        Select Case strName
            Case "ActionPlanTypeName"
                WellaBexApp.MainForm.EditCurrent()
            Case "Contact"
                Me.ActOnContact()
            Case "AccountName"
                Me.ActOnAccount()
            Case "Email"
                Me.ActOnEmail(Ctrl, "actionplan")
            Case "Phone"
                Me.ActOnPhone(Ctrl)
            Case Else
                WellaBexApp.MainForm.EditCurrent()
        End Select
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ActionPlanFieldListViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ActionPlanFieldListViewControl"
        Me.ResumeLayout(False)

    End Sub
End Class
