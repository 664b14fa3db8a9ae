''' <summary>
''' Shows a sale as a list of field views. UpdateControls rebinds the list's DataSource to
''' ReflectedDetailDatas and redraws it, and the list subclass takes its fields from the visible
''' sale columns and routes clicks by Tag.
''' </summary>
Public Class SaleDetailControl
	Public Sub New()
		InitializeComponent()
	End Sub

	Protected Overrides Sub OnDataSourceChanged()
		AddBinding(Me.SaleFieldListView1, "DataSource", "ReflectedDetailDatas")
	End Sub

	Public Overrides Sub UpdateControls()
		Me.OnDataSourceChanged()

		Me.SaleFieldListView1.UpdateControls()
	End Sub
End Class

Public Class SaleFieldListViewControl
	Inherits WellaBex.Application.FieldListViewControl

	Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
		Return WellaBexApp.ConfigDataSet.GetVisibleSaleColumns()
	End Function

	Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim ctrl As FieldViewControl = CType(sender, FieldViewControl)
		Dim prop As String = CStr(ctrl.Tag)

		'Actions
		If prop = "AccountName" Then
			Me.ActOnAccount()
		ElseIf prop = "ContactName" Then
			Me.ActOnContact()
		Else
			' Every tag other than AccountName or ContactName opens the current record for
			' editing.
			WellaBexApp.MainForm.EditCurrent()
		End If
	End Sub

	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'
		'SaleFieldListViewControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.Name = "SaleFieldListViewControl"
		Me.ResumeLayout(False)

	End Sub
End Class
