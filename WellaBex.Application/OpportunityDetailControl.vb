''' <summary>
''' Shows an opportunity as a list of field views. UpdateControls rebinds the list's DataSource to
''' ReflectedDetailDatas and redraws it, while the list subclass takes its fields from the visible
''' opportunity columns and maps clicks by Tag.
''' </summary>
Public Class OpportunityDetailControl
	Public Sub New()

		InitializeComponent()
	End Sub

	Protected Overrides Sub OnDataSourceChanged()
		AddBinding(Me.OpportunityFieldListView1, "DataSource", "ReflectedDetailDatas")
	End Sub

	Public Overrides Sub UpdateControls()
		Me.OnDataSourceChanged()

		Me.OpportunityFieldListView1.UpdateControls()
	End Sub
End Class

Public Class OpportunityFieldListViewControl
	Inherits WellaBex.Application.FieldListViewControl

	Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
		Return WellaBexApp.ConfigDataSet.GetVisibleOpportunityColumns()
	End Function

	Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim ctrl As FieldViewControl = CType(sender, FieldViewControl)
		Dim prop As String = CStr(ctrl.Tag)

		'Actions
		If prop = "Title" Then
			WellaBexApp.MainForm.EditCurrent()
		ElseIf prop = "AccountName" Then
			Me.ActOnAccount()
		ElseIf prop = "Partner" Then
			' A click on Partner goes to the contact action, while Title and every unlisted field
			' open the current record.
			Me.ActOnContact()
		Else
			WellaBexApp.MainForm.EditCurrent()
		End If
	End Sub

	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'
		'OpportunityFieldListViewControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.Name = "OpportunityFieldListViewControl"
		Me.ResumeLayout(False)

	End Sub
End Class
