' Provides a Windows Forms control for editing an account: name fields, categories, owner and
' sharing, price level, and billing and shipping addresses. OnLoad sets visibility from
' user-defined settings and the application mode, then builds coordinate handlers for the two
' address boxes, which also receive the Coords value whenever it is set. InitCoordHandlers reads
' IsGroupEdit and IsAdvancedSearch only on its first successful run, so those modes must be set
' before then. Billing address changes are copied to shipping while no separate ship-to is
' checked.
Imports WellaBex.BusinessLayer

Public Class AccountDataControl
	''' <summary>
	''' Stays Nothing until built. It is an empty array in group edit, and in advanced search its
	''' shipping slot is Nothing.
	''' </summary>
	Private allCoordHandlers() As CoordHandler
	Private stAddressHandler As CoordHandler

	Sub New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

		txtAccount.MaxLength = 48
		txtAccountSite.MaxLength = 15
	End Sub

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)

		' When hosted by the designer, all runtime setup is skipped.
		If Site IsNot Nothing AndAlso Site.DesignMode Then
			Exit Sub
		End If

		InitCoordHandlers()

		If Not DesignMode Then
			Me.lblAccountType1.Text = UserFieldsHelper.GetUserDefinedValue(WellaBex.CommonData.UserDefinedFieldId.UserFieldAccount1)
			Me.lblAccountType2.Text = UserFieldsHelper.GetUserDefinedValue(WellaBex.CommonData.UserDefinedFieldId.UserFieldAccount2)
			If MultiCategories1.NeedToHide Then
				MultiCategories1.Visible = False
				lblAccountType1.Visible = False
			End If
			If MultiCategories2.NeedToHide Then
				MultiCategories2.Visible = False
				lblAccountType2.Visible = False
			End If
		End If

		If WellaBexApp.IsSingleVersion Then
			Me.SplitContainerPermissions.Panel2Collapsed = True
			Me.chbIsShared.Visible = False
		End If

		' The parent container gets tab index 0 and focus first, so the account name box ends up
		' as the focused field.
		txtAccount.Parent.TabIndex = 0
		txtAccount.Parent.Focus()
		Me.txtAccount.Focus()

		Try
			' If the setting cannot be read, the Catch falls back to AdminAndMe, the same level as
			' any mode other than the share check box.
			If UserFieldsHelper.RequireExplicitSharedPermissionMode <> CommonData.RequireExplicitSharedPermissionMode.UseShareCheckBox Then
				Me.selShared.AccessLevel = AccessPermissionLevels.AdminAndMe
			Else
				Me.selShared.AccessLevel = AccessPermissionLevels.AdminOnly
			End If
		Catch
			Me.selShared.AccessLevel = AccessPermissionLevels.AdminAndMe
		End Try

		Dim needToHide As Boolean
		' The price level is hidden when items lack price levels or the combo has no entries.
		If Item.SupportsPriceLevels Then
			PriceLevelComboBox.ObjectTypeID = CommonData.ObjectTypeID.PriceLevelId
			needToHide = PriceLevelComboBox.IsEmpty
		Else
			needToHide = True
		End If
		If needToHide Then
			PriceLevelComboBox.Visible = False
			lblPriceLevel.Visible = False
		End If
	End Sub
	Private WithEvents btAddressHandler As CoordHandler
	Private _isGroupEdit As Boolean = False
	Property IsGroupEdit() As Boolean
		Get
			Return _isGroupEdit
		End Get
		Set(ByVal value As Boolean)
			_isGroupEdit = value
			' Only setting True changes the controls; setting False later leaves them as they are.
			' The owner combo gains a no-change entry.
			If value = True Then
				cmbOwner.AddUser(UserInfo.NO_USER_CHANGE)
				chkSelectBt.Checked = True
				chkSelectBt.Enabled = False
				chkSelectSt.Checked = True
				chkSelectSt.Enabled = False
				gbShip.Visible = False
				chkHasShipTo.Visible = False

				ContactDataControl.SetForGroupEdit(chkHasShipTo)
			End If
		End Set
	End Property


	Sub SetEnableChangeOwner(ByVal value As Boolean, ByVal enableShared As Boolean)
		'value - can admin change an owner (and sharing) of the current account?
		'enableShared - not simple admin -> can sharing be changed?
		cmbOwner.Enabled = value
		chbIsShared.Enabled = enableShared
		selShared.Enabled = enableShared
	End Sub

	Private _isAdvancedSearch As Boolean
	Property IsAdvancedSearch() As Boolean
		Get
			Return _isAdvancedSearch
		End Get
		Set(ByVal value As Boolean)
			_isAdvancedSearch = value
			If value = True Then
				chkSelectBt.Visible = False
				gbShip.Visible = False
				chkHasShipTo.Visible = False
			End If
			' Unlike the visibility changes, this follows the value both ways.
			cmbOwner.EmptyUserAllowed = value
		End Set
	End Property

	Private _coords As Coords

	Property Coords() As Coords
		Get
			Return _coords
		End Get
		Set(ByVal value As Coords)
			_coords = value
			' Pushes the value into each handler that already exists, skipping the Nothing
			' shipping slot.
			If allCoordHandlers IsNot Nothing Then
				Dim h As CoordHandler
				For Each h In allCoordHandlers
					If h IsNot Nothing Then h.Coords = value
				Next
			End If
		End Set
	End Property

	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property CoordHandlerBtAddress() As ICoordHandler
		Get
			' Forces the lazy build so callers can reach the handler before OnLoad. It returns
			' Nothing when coords are unsupported or in group edit.
			InitCoordHandlers()
			Return Me.btAddressHandler
		End Get
	End Property

	<System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public ReadOnly Property CoordHandlerStAddress() As ICoordHandler
		Get
			InitCoordHandlers()
			Return Me.stAddressHandler
		End Get
	End Property

	''' <summary>
	''' When the selection check box is hidden, its label is hidden too and the address box moves up
	''' to the label's top.
	''' </summary>
	Private Sub AdjustPosition(ByVal c As Control, ByVal l As Label, ByVal bx As Control)
		If Not c.Visible Then
			l.Visible = False
			bx.Top = l.Top
		End If
	End Sub

	Private Sub InitCoordHandlers()
		If allCoordHandlers Is Nothing Then
			Dim gCache As WellaBex.BusinessLayer.GlobalCache = WellaBex.BusinessLayer.GlobalCache.Instance
			' allCoordHandlers is left Nothing here, so a later call tries again.
			If Not gCache.CoordsSupported Then Exit Sub 'no account coords at all!
			If Not Me.IsGroupEdit Then
				If components Is Nothing Then components = New System.ComponentModel.Container
				btAddressHandler = New CoordHandler(lblBt, Nothing, Coords.AccountBillingAddressTypeID, 1, Coords.CoordTypeID_AccountBillingAddress, chkSelectBt)
				AdjustPosition(chkSelectBt, lblBt, BtAddress)
				btAddressHandler.AddressObj = BtAddress
				components.Add(btAddressHandler)

				If Not Me.IsAdvancedSearch Then
					stAddressHandler = New CoordHandler(lblSt, Nothing, Coords.AccountShippingAddressTypeID, 1, Coords.CoordTypeID_AccountShipmentAddress, chkSelectSt)
					AdjustPosition(chkSelectSt, lblSt, StAddress)
					stAddressHandler.AddressObj = StAddress
					components.Add(stAddressHandler)
				End If
				' In advanced search stAddressHandler is Nothing, so this array holds a Nothing
				' entry.
				allCoordHandlers = New CoordHandler() {btAddressHandler, stAddressHandler}
			Else
				allCoordHandlers = New CoordHandler() {}
			End If
		End If
	End Sub

	Private Sub cmbOwner_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim f As DataForm = DirectCast(FindForm(), DataForm)
		' Runs only for an admin outside group edit, only when the combo has focus (a user change
		' rather than a programmatic one), and only when a real user is chosen.
		If WellaBexApp.IsAdmin AndAlso (Not f.IsGroupEdit) AndAlso cmbOwner.Focused AndAlso cmbOwner.SelectedUserId <> Guid.Empty Then
			Dim acc As Account = DirectCast(f.CurrentItem, Account)
			' A contact with an empty OwnerID uses the account's owner, so the reset clears each
			' non-empty one.
			If acc.Contacts.Any(Function(x) x.OwnerID <> Guid.Empty) Then
				Dim mr As DialogResult = MessageBox.Show(Me, "This account has one or more contacts with non-default owner. Do you want to reset all contacts to default owner (same as account)?", "Confirm", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
				If mr = DialogResult.OK Then
					Dim c As Contact
					For Each c In acc.Contacts
						If c.OwnerID <> Guid.Empty Then
							c.OwnerID = Guid.Empty
						End If
					Next

				End If
			End If
		End If
	End Sub

	Private Sub chkSameShipTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHasShipTo.CheckedChanged
		gbShip.Enabled = chkHasShipTo.Checked
	End Sub

	Private Sub btAddressHandler_AddressChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAddressHandler.AddressChanged
		' Without a separate ship-to, the shipping address mirrors billing.
		If Not chkHasShipTo.Checked AndAlso stAddressHandler IsNot Nothing Then
			stAddressHandler.Address = btAddressHandler.Address
		End If
	End Sub

	Private Sub chbIsShared_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbIsShared.CheckStateChanged
		' The permissions panel is shown only when the check box is fully Checked; Indeterminate
		' collapses it.
		SplitContainerPermissions.Panel2Collapsed = chbIsShared.CheckState <> CheckState.Checked
	End Sub
End Class
