Imports Janus.Windows.UI.CommandBars
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports Janus.Windows.GridEX
Imports WellaBex.CommonData
Imports WellaBex.Services

''' <summary>
''' Lists an activity's detail fields and turns a click on one into an action. The configuration
''' data decides which columns appear, and the clicked field's Tag picks the action: contact,
''' account, email, phone, or editing the current record.
''' </summary>
Public Class ActivityFieldListViewControl
    Inherits FieldListViewControl

    Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
        ' The configuration data set decides which activity columns are visible; this override
        ' only hands them on.
        Return WellaBexApp.ConfigDataSet.GetVisibleActivityDetailColumns()
    End Function

    Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cast throws if the event's sender is not a FieldViewControl.
        Dim Ctrl As FieldViewControl = CType(sender, FieldViewControl)
        Dim strName As String = CStr(Ctrl.Tag)
        ' The field's Tag holds its column name. Name and any unlisted tag open the current record
        ' for editing. Phone and Mobile both go to the phone action.
        Select Case strName
            Case "Name"
                WellaBexApp.MainForm.EditCurrent()
            Case "Contact"
                Me.ActOnContact()
            Case "AccountName"
                Me.ActOnAccount()
            Case "Email"
                Me.ActOnEmail(Ctrl, "activity")
            Case "Phone", "Mobile"
                Me.ActOnPhone(Ctrl)
            Case Else
                WellaBexApp.MainForm.EditCurrent()
        End Select
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'ActivityFieldListViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "ActivityFieldListViewControl"
        Me.ResumeLayout(False)

    End Sub
End Class
