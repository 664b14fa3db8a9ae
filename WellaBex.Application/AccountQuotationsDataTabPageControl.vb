' Supplies the quotation tab under an account. GetDataForm opens the quotation editor at the size
' kept in the application settings, titles it by mode and passes the current content item to its
' account and contact selectors. GetNewItem creates a blank quotation and, when the selected item
' carries an account reference, sets the account and related fields from it.
Imports System.ComponentModel

Public Class AccountQuotationsDataTabPageControl
	Inherits DataTabPageControl

	Public Sub New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.AccountID
		End Get
	End Property

	Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.QuotationID
		End Get
	End Property

	Protected Overrides Sub SetEnableGridEx(ByVal enabled As Boolean)

	End Sub

	Friend Overrides Function GetDataForm(ByVal mode As WellaBex.Application.DataFormMode, _
														 ByVal newItem As Object) As WellaBex.Application.DataForm

		Dim frmDataForm As New QuotationsDataForm(mode)
		frmDataForm.Size = My.Settings.QuoteFormSize
		If mode = DataFormMode.Edit Then
			frmDataForm.Text = "Edit Quotations"
		Else
			frmDataForm.Text = "New Quotation"
		End If
		frmDataForm.UpdateAccountContactComboSelectors(UIUtils.GetCurrentContentItem(Me))

		Return frmDataForm

   End Function

	Friend Overrides Function GetNewItem() As BusinessLayer.ICslaTransition

		Dim quotation As BusinessLayer.Quotation

		quotation = BusinessLayer.Quotation.NewQuotation

		'Set Account value based on current selected item
		Dim selectedItem As Object
		selectedItem = UIUtils.GetCurrentContentItem(Me)
		' The TypeOf test keeps the cast below from failing, so only errors raised by
		' SetAccountAndFields reach the empty Catch; they are discarded and the quotation is still
		' returned.
		If (Not selectedItem Is Nothing) AndAlso _
					TypeOf selectedItem Is CommonData.IAccountRefObject Then
			Try
				quotation.SetAccountAndFields(DirectCast(selectedItem, CommonData.IAccountRefObject).AccountId)
			Catch ex As Exception

			End Try
		End If

		Return quotation

   End Function
End Class
