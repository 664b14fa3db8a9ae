''' <summary>
''' Shows a lead as a list of field views. UpdateControls rebinds the list's DataSource to
''' ReflectedDetailDatas and then redraws it. The list subclass takes its fields from the visible
''' lead columns and routes each click by the clicked field's Tag.
''' </summary>
Public Class LeadDetailControl
	Public Sub New()

		InitializeComponent()
	End Sub

	Protected Overrides Sub OnDataSourceChanged()
		AddBinding(Me.LeadFieldListView1, "DataSource", "ReflectedDetailDatas")
	End Sub

	Public Overrides Sub UpdateControls()
		Me.OnDataSourceChanged()

		Me.LeadFieldListView1.UpdateControls()
	End Sub
End Class

Public Class LeadFieldListViewControl
	Inherits WellaBex.Application.FieldListViewControl

	Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
		Return WellaBexApp.ConfigDataSet.GetVisibleLeadColumns()
	End Function

	Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim ctrl As FieldViewControl = CType(sender, FieldViewControl)
		Dim prop As String = CStr(ctrl.Tag)

		'Actions
		If prop = "ConvertedCompanyName" Then
			' The converted company and contact fields open those linked records, and email passes
			' the lead context to ActOnEmail.
			Me.ActOnAccount()
		ElseIf prop = "ConvertedContactName" Then
			Me.ActOnContact()
		ElseIf prop = "Email" Then
			ActOnEmail(ctrl, "lead")
		ElseIf prop = "Phone" OrElse prop = "Mobile" OrElse prop = "Fax" Then
			Me.ActOnPhone(ctrl)
		Else
			WellaBexApp.MainForm.EditCurrent()
		End If
	End Sub

	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'
		'LeadFieldListViewControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.Name = "LeadFieldListViewControl"
		Me.ResumeLayout(False)

	End Sub
End Class
