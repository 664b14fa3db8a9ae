' Supplies a tab listing accounts that sit under a parent account. New items take their parent ID
' from the bound Accounts list, so GetNewItem yields nothing until DataSource holds such a list
' with a non-empty ParentObjectId. GetDataForm opens the account editor titled by mode. Access
' checks include ownership, and clicking a link cell in the grid opens that cell's value as a URL
' from the parent form.
Imports System.ComponentModel

Public Class AccountSubsDataTabPageControl
	Inherits DataTabPageControl

	Public Sub New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

	End Sub

	Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm
		Dim frmDataForm As New AccountsDataForm(mode)
		If mode = DataFormMode.Edit Then
			frmDataForm.Text = "Edit Accounts"
		Else
			frmDataForm.Text = "New Account"
		End If

		Return frmDataForm

   End Function

	Friend Overrides Function GetNewItem() As BusinessLayer.ICslaTransition

		Dim parent As BusinessLayer.Accounts
		parent = TryCast(Me.DataSource, BusinessLayer.Accounts)
		If Not parent Is Nothing Then
			Dim parentId As Guid
			parentId = parent.ParentObjectId
			' An empty parent ID, like a DataSource that is not an Accounts list, falls through to
			' return Nothing, so no account is created.
			If parentId <> Guid.Empty Then
				Dim item As BusinessLayer.Account
				item = BusinessLayer.Account.NewAccount

				item.IsInteractive = True
				item.GetPrimaryBranch()

				item.SetParent(parentId)

				Return item
			End If
		End If

		Return Nothing

   End Function

	Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.AccountID
		End Get
	End Property

	Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
		Get
			Return CommonData.ObjectTypeID.AccountID
		End Get
	End Property

	Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
		Get
			' A fresh parameters object is built on each read, so separate callers never share one
			' instance.
			Dim parameters As New CheckObjectAccessParameters
			With parameters
				.CheckOwner = True
				Return parameters
			End With
		End Get
	End Property

	Protected Overrides Sub SetEnableGridEx(ByVal enabled As Boolean)

	End Sub

	Private Sub GridEX_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked
		ActionHelper.GotoUrl(CStr(GridEX.CurrentRow.Cells(e.Column.Key).Value), Me.ParentForm)
	End Sub

End Class
