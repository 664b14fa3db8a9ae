''' <summary>
''' Supplies the app process tab for an opportunity, with both object type IDs reported as Unknown
''' and an owner check on access. The Opportunity property holds the opportunity that GetDataForm
''' hands to the process editor's decision team combo, so it should be set before a form is
''' requested; otherwise the combo receives Nothing. GetNewItem creates a blank process with a fixed
''' process type ID.
''' </summary>
Public Class AppProcessesDataTabPageControl
	Inherits DataTabPageControl

	Private _opportunity As BusinessLayer.Opportunity

	Public Sub New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.Unknown
		End Get
	End Property

	Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.Unknown
		End Get
	End Property

	Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
		Get
			Dim parameters As New CheckObjectAccessParameters
			With parameters
				.CheckOwner = True
				Return parameters
			End With
		End Get
	End Property

	Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, _
									  ByVal obj As Object) As DataForm
		Dim frmDataForm As New ProcessesDataForm(mode)
		frmDataForm.ProcessDataControl1.DecisionTeamMembersComboBox1.Opportunity = _opportunity
		' The editor always opens at a fixed 400 by 250 size in either mode.
		frmDataForm.Size = New Size(400, 250)
		If mode = DataFormMode.Edit Then
			frmDataForm.Text = "Edit App Processes"
		Else
			frmDataForm.Text = "New App Process"
		End If

		Return frmDataForm

	End Function

   Friend Overrides Function GetNewItem() As BusinessLayer.ICslaTransition

		Dim item As BusinessLayer.Process

		item = BusinessLayer.Process.NewProcess

		item.ProcessTypeId = New System.Guid("00000000-0000-0000-0000-000000000002")

		Return item

	End Function


	Public Property Opportunity() As BusinessLayer.Opportunity
		Get
			Return _opportunity
		End Get
		Set(ByVal value As BusinessLayer.Opportunity)
			_opportunity = value
		End Set
	End Property
End Class
