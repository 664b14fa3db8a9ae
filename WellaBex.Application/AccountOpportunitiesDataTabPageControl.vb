''' <summary>
''' Supplies the opportunity tab under an account. GetDataForm builds the opportunity editor, titles
''' it by mode and shows its account selector as a label only. GetNewItem creates a blank
''' opportunity and copies the account ID from the currently selected content item when there is
''' one.
''' </summary>
Public Class AccountOpportunitiesDataTabPageControl
	Inherits DataTabPageControl

	Public Sub New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, _
								 ByVal newItem As Object) As DataForm
		Dim frmDataForm As New OpportunitiesDataForm(mode)
		If mode = DataFormMode.Edit Then
			frmDataForm.Text = "Edit Opportunities"
		Else
			frmDataForm.Text = "New Opportunity"
		End If
		frmDataForm.OpportunityMainDataControl1.cmbAccount.ShowLabelOnly(Nothing)

		Return frmDataForm

	End Function

	Protected Overrides Sub SetEnableGridEx(ByVal enabled As Boolean)

	End Sub

	Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.AccountID
		End Get
	End Property

	Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.OpportunityID
		End Get
	End Property

	Friend Overrides Function GetNewItem() As BusinessLayer.ICslaTransition

		Dim opportunity As BusinessLayer.Opportunity

		opportunity = BusinessLayer.Opportunity.NewOpportunity

		'Set Account value based on current selected item
		Dim selectedItem As Object
		selectedItem = UIUtils.GetCurrentContentItem(Me)
		If Not IsNothing(selectedItem) Then
			Try
				' If the selected item does not implement IAccountRefObject, the cast throws, the
				' exception is discarded and the opportunity is returned with its account left
				' unset.
				opportunity.AccountId = DirectCast(selectedItem, CommonData.IAccountRefObject).AccountId
			Catch ex As Exception

			End Try
		End If

		Return opportunity

	End Function
End Class
