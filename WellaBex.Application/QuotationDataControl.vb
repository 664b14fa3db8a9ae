' Edits a quotation's header: the account and contact pair, billing and shipping addresses, status
' and money fields. An AccountContactComboBinder links the account and contact combos, and its
' events copy the contact's address into billing and push the account onto the bound Quotation. At
' load, two LinkComboHelper instances turn a link into a dropdown of stored default addresses, and
' a pick is written into the billing or shipping editor and its binding. Init builds the status
' list once by merging four base statuses with cached status names. The ship-to checkbox decides
' whether shipping follows billing or is edited on its own.
Imports Janus.Windows.GridEX.EditControls
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class QuotationDataControl

#Region "ComboBox Helper class and initialization"

    ''' <summary>
    ''' Pairs a hidden combo with a link. The constructor hides the combo, keeps the enabled
    ''' non-null coordinate types of both categories sorted by Order, and shows the link only when
    ''' at least one such type exists.
    ''' </summary>
    Private Class LinkComboHelper

        Public Combo As ComboBox
        Public Link As LinkLabel
        Private accTypeId As Guid
        Private accCoordTypes As NamedObject()
        Private contactTypeId As Guid
        Private contactCoordTypes As NamedObject()
        Public Sub New(ByVal c As ComboBox, ByVal l As LinkLabel, ByVal accTypeId As Guid, ByVal contactTypeId As Guid)
            Combo = c
            Link = l
            Me.accTypeId = accTypeId
            Me.contactTypeId = contactTypeId
            Combo.Visible = False
            ' ToArray takes a snapshot at construction, so these type lists stay fixed for the
            ' life of the helper.
            accCoordTypes = (From x As NamedObject In GlobalCache.Instance.GetNamedObjects(accTypeId) Where Not x Is Nothing AndAlso x.Enabled Order By x.Order).ToArray
            contactCoordTypes = (From x As NamedObject In GlobalCache.Instance.GetNamedObjects(contactTypeId) Where Not x Is Nothing AndAlso x.Enabled Order By x.Order).ToArray

            If accCoordTypes.Length > 0 OrElse contactCoordTypes.Length > 0 Then
                Link.Visible = True
            Else
                Link.Visible = False
            End If
        End Sub
        ''' <summary>
        ''' Lists the placeholder, then one entry per account coordinate type in order, then one per
        ''' contact type, each taken only when the first coord of that type has a default address.
        ''' For example, an account with one billing address and a contact with none gives two
        ''' items, so the dropdown opens; with only the placeholder, the info message is shown
        ''' instead.
        ''' </summary>
        Public Sub ShowItems(ByVal accountId As Guid, ByVal contactId As Guid)
            Dim acc As Account = GlobalCache.Instance.FetchActiveAccount(accountId, False)
            Dim c As Contact = GlobalCache.Instance.FetchActiveContact(contactId, False)
            Combo.Items.Clear()
            If Not acc Is Nothing Or Not c Is Nothing Then
                Combo.Items.Add("(select)")
                ' Selecting index 0 raises SelectedIndexChanged, but GetSelectedAddress ignores
                ' the placeholder string, so nothing is written.
                Combo.SelectedIndex = 0
                If Not (acc Is Nothing) Then
                    Dim coordList As Coords = acc.Coords
                    For Each res As NamedObject In accCoordTypes
                        ' Only the first coord of each type is used, so a type contributes at most
                        ' one entry.
                        Dim co As Coord = (From x As Coord In coordList Where x.CoordTypeID = res.ID).FirstOrDefault
                        If Not (co Is Nothing) Then
                            If co.DefaultAddress.HasValue Then
                                Dim msg As New AddressMoniker With {.Obj = res, _
                                    .Value = co.DefaultAddress}
                                Combo.Items.Add(msg)
                            End If
                        End If
                    Next
                End If
                If Not (c Is Nothing) Then
                    Dim coordList As Coords = c.Coords
                    For Each res As NamedObject In contactCoordTypes
                        Dim co As Coord = (From x As Coord In coordList Where x.CoordTypeID = res.ID).FirstOrDefault
                        If Not (co Is Nothing) Then
                            If co.DefaultAddress.HasValue Then
                                Dim msg As New AddressMoniker With {.Obj = res, _
                                    .Value = co.DefaultAddress}
                                Combo.Items.Add(msg)
                            End If
                        End If
                    Next
                End If
                ' A count above one means at least one real address. Focus is taken so that the
                ' combo's Leave handler can later hide it and bring the link back. Return skips
                ' the message.
                If Combo.Items.Count > 1 Then
                    Combo.Visible = True
                    Combo.Focus()
                    Combo.DroppedDown = True
                    Link.Visible = False
                    Return
                End If

            End If

            'Default message
            WellaBexApp.ShowInfo("Action not possible because current contact does not have addresses of this type")
        End Sub
    End Class
    ''' <summary>
    ''' A combo item that carries the coordinate type and its address. ToString gives the shown
    ''' text, such as "type: geocoding string".
    ''' </summary>
    Private Class AddressMoniker
        Public Obj As NamedObject
        Public Value As ContactAddress

        Public Overrides Function ToString() As String

            Return String.Format("{0}: {1}", Obj.ToString, Value.ToGeocodingString)

        End Function
    End Class

#End Region

    Private WithEvents accComboBinder As AccountContactComboBinder
    Private stComboHelper As LinkComboHelper
    Private btComboHelper As LinkComboHelper
    ''' <summary>
    ''' Guards Init, which edits cmbStatus items in place; a second run would insert the merged
    ''' statuses again.
    ''' </summary>
    Private _init As Boolean
    ''' <summary>
    ''' Set only after base OnLoad returns, so it is still False while the Load handler runs.
    ''' </summary>
    Private loaded As Boolean
    Private _isNew As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If

        accComboBinder = New AccountContactComboBinder(cmbAccount, cmbContact)
        ' Registering the binder in components ties its disposal to this control's container.
        components.Add(accComboBinder)
    End Sub

    Public Sub EnableUserUpdates(ByVal enableUpdates As Boolean)
        accComboBinder.EnableUserUpdates(enableUpdates)
    End Sub

    ''' <summary>
    ''' Runs only outside design mode. The billing helper offers account billing types and the
    ''' shipping helper account shipping types; both also offer contact address types.
    ''' </summary>
    Private Sub MainDataControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not UIUtils.IsDesignMode(Me) Then
            Init()
            btComboHelper = New LinkComboHelper(cmbSelectBillAddressType, cmdChangeBillAddress, Coords.AccountBillingAddressTypeID, Coords.ContactAddressTypeID)
            stComboHelper = New LinkComboHelper(cmbSelectShipAddressType, cmdChangeShipAddress, Coords.AccountShippingAddressTypeID, Coords.ContactAddressTypeID)
        End If
    End Sub

    ''' <summary>
    ''' Null or DBNull reads as Nothing. The setter clears the box for negatives, so -1 blanks it
    ''' and 5.5 is stored; Nothing fails the lifted comparison and is assigned as-is.
    ''' </summary>
    Friend Property ShippingAndHandlingValue() As Decimal?
        Get
            Dim val As Object = txtSH.Value
            If val Is Nothing OrElse val Is DBNull.Value Then
                Return Nothing
            End If
            Return CType(val, Decimal?)
        End Get
        Set(ByVal value As Decimal?)
            If value < 0 Then
                txtSH.Value = Nothing
            Else
                txtSH.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null and negative handling as ShippingAndHandlingValue, applied to the tax rate box.
    ''' </summary>
    Friend Property TaxRateValue() As Decimal?
        Get
            Dim val As Object = txtTaxRate.Value
            If val Is Nothing OrElse val Is DBNull.Value Then
                Return Nothing
            End If
            Return CType(val, Decimal?)
        End Get
        Set(ByVal value As Decimal?)
            If value < 0 Then
                txtTaxRate.Value = Nothing
            Else
                txtTaxRate.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lets the box hold DBNull, drops its bindings and blanks it, so an empty value can stand for
    ''' "no change".
    ''' </summary>
    Private Shared Sub SetGroupEdit(ByVal txt As NumericEditBox)
        txt.NullBehavior = Janus.Windows.GridEX.NumericEditNullBehavior.AllowDBNull
        txt.DataBindings.Clear()
        txt.Value = Nothing
    End Sub

    ''' <summary>
    ''' Prepares for editing several quotations at once: the ship-to checkbox goes into group mode
    ''' and the owner list gets the no-change user. All six numeric boxes are unbound, and the four
    ''' computed amounts are disabled, which leaves shipping and tax rate editable.
    ''' </summary>
    Public Sub SetGroupEdit(ByVal value As Boolean)
        ContactDataControl.SetForGroupEdit(chkHasShipTo)
        cmbOwner.AddUser(UserInfo.NO_USER_CHANGE)
        SetGroupEdit(txtSH)
        SetGroupEdit(txtTaxRate)
        SetGroupEdit(txtSubTotal)
        SetGroupEdit(txtTotal)
        SetGroupEdit(txtTax)
        SetGroupEdit(txtCost)
        txtSubTotal.Enabled = False
        txtTotal.Enabled = False
        txtTax.Enabled = False
        txtCost.Enabled = False
    End Sub

    ''' <summary>
    ''' The order must match the first four designer items of cmbStatus, since Init maps them by
    ''' index 0 to 3.
    ''' </summary>
    Public Shared Function GetOriginalStatuses() As String()
        Return New String() {"Active", "Accepted", "Rejected", "Lost"}
    End Function

    ''' <summary>
    ''' Renames the first four designer items to the base statuses, then merges each category's
    ''' cached statuses beside its base item in the order active, accepted, lost, rejected. Names of
    ''' the "other" category go at the end in cache order.
    ''' </summary>
    Public Sub Init()
        If Not _init Then
            _init = True
            Dim items As Janus.Windows.EditControls.UIComboBoxItemCollection = cmbStatus.Items
            Dim statuses As String() = GetOriginalStatuses()
            For i As Integer = 0 To statuses.Length - 1
                ' Assumes the designer put at least four items in cmbStatus; fewer would throw
                ' here.
                Dim item As Janus.Windows.EditControls.UIComboBoxItem = items(i)
                item.Text = statuses(i)
                item.Value = statuses(i)
            Next
            Dim activeItem As Janus.Windows.EditControls.UIComboBoxItem = items(0)
            Dim acceptedItem As Janus.Windows.EditControls.UIComboBoxItem = items(1)
            Dim rejectedItem As Janus.Windows.EditControls.UIComboBoxItem = items(2)
            Dim lostItem As Janus.Windows.EditControls.UIComboBoxItem = items(3)
            Dim activeStatuses As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.QuotationStatusActive)
            Dim acceptedStatuses As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.QuotationStatusAccepted)
            Dim rejectedStatuses As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.QuotationStatusRejected)
            Dim lostStatuses As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.QuotationStatusLost)
            Dim otherStatuses As NamedObjects = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.QuotationStatusOther)
            MergeStatuses(cmbStatus.Items, activeItem, activeStatuses)
            MergeStatuses(cmbStatus.Items, acceptedItem, acceptedStatuses)
            MergeStatuses(cmbStatus.Items, lostItem, lostStatuses)
            MergeStatuses(cmbStatus.Items, rejectedItem, rejectedStatuses)
            For Each status As NamedObject In otherStatuses
                Dim newItem As New Janus.Windows.EditControls.UIComboBoxItem(status.Name, status.Name)
                cmbStatus.Items.Add(newItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' For each status, a disabled one named like the base item marks that item for removal, and an
    ''' enabled one with a different name is inserted just after it. Each insert goes to Index + 1,
    ''' so inserts appear in reverse cache order: base "Active" with [X enabled, Y enabled, Active
    ''' disabled] gives Y, X. Removal waits until the loop ends so the base item's Index stays valid
    ''' for the inserts. An empty list changes nothing.
    ''' </summary>
    Public Shared Sub MergeStatuses(ByVal col As Janus.Windows.EditControls.UIComboBoxItemCollection, ByVal origItem As Janus.Windows.EditControls.UIComboBoxItem, ByVal statuses As NamedObjects)
        If statuses.Count > 0 Then
            Dim removeOriginal As Boolean = False
            For Each status As NamedObject In statuses
                Dim name As String = status.Name
                If Not status.Enabled Then
                    If name = origItem.Text Then
                        removeOriginal = True
                    End If
                ElseIf name <> origItem.Text Then
                    Dim newItem As New Janus.Windows.EditControls.UIComboBoxItem(name, name)
                    If origItem.Index < col.Count Then
                        col.Insert(origItem.Index + 1, newItem)
                    Else
                        col.Add(newItem)
                    End If
                End If
            Next
            If removeOriginal Then
                col.Remove(origItem)
            End If
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' MyBase.OnLoad raises Load, so this flag is set only after MainDataControl_Load has
        ' finished.
        loaded = True
    End Sub

    Public Property IsNew() As Boolean
        Get
            Return _isNew
        End Get
        Set(ByVal value As Boolean)
            _isNew = value
        End Set
    End Property

    Public Function DetectContactUnrelated() As Boolean
        Return accComboBinder.DetectAccountUnrelated()
    End Function

    ''' <summary>
    ''' Re-reads the read-only totals from their first binding after the quotation recalculates.
    ''' Each box must still have a binding, which SetGroupEdit removes.
    ''' </summary>
    Public Sub UpdateReadOnlyFields()
        txtTotal.DataBindings(0).ReadValue()
        txtSubTotal.DataBindings(0).ReadValue()
    End Sub

    ''' <summary>
    ''' WriteValue pushes the chosen shipping address to the data source at once instead of waiting
    ''' for validation.
    ''' </summary>
    Private Sub cmbSelectShipAddressType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectShipAddressType.SelectedIndexChanged
        Dim address As ContactAddress? = GetSelectedAddress(cmbSelectShipAddressType)
        If address.HasValue Then
            StAddress.DefaultAddress = address.Value
            StAddress.DataBindings(0).WriteValue()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for a hidden combo, no selection or the "(select)" string, so only a real
    ''' address pick passes.
    ''' </summary>
    Private Function GetSelectedAddress(ByVal cmb As ComboBox) As ContactAddress?
        If cmb.Visible AndAlso cmb.SelectedItem IsNot Nothing AndAlso TypeOf cmb.SelectedItem Is AddressMoniker Then
            Return CType(cmb.SelectedItem, AddressMoniker).Value
        End If
        Return Nothing
    End Function

    Private Sub lnkChangeBillAddress_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdChangeBillAddress.LinkClicked
        ' Uses the account and contact selected at the time of the click.
        btComboHelper.ShowItems(cmbAccount.SelectedId, cmbContact.SelectedId)
    End Sub

    Private Sub cmdChangeShipAddress_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdChangeShipAddress.LinkClicked
        stComboHelper.ShowItems(cmbAccount.SelectedId, cmbContact.SelectedId)
    End Sub

    Private Sub cmbSelectShipAddressType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectShipAddressType.Leave
        ' Hides the dropdown as soon as focus leaves and shows the link again.
        cmbSelectShipAddressType.Visible = False
        cmdChangeShipAddress.Visible = True
    End Sub

    Private Sub cmbSelectBillAddressType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectBillAddressType.Leave
        cmbSelectBillAddressType.Visible = False
        cmdChangeBillAddress.Visible = True
    End Sub

    Private Sub cmbSelectBillAddressType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectBillAddressType.SelectedIndexChanged
        Dim address As ContactAddress? = GetSelectedAddress(cmbSelectBillAddressType)
        If address.HasValue Then
            BtAddress.DefaultAddress = address.Value
            BtAddress.DataBindings(0).WriteValue()
        End If
    End Sub

    ''' <summary>
    ''' Acts only on a user toggle: the control is visible and the checkbox holds focus. Unchecking
    ''' copies billing into shipping; after load, a differing shipping value asks first. On cancel,
    ''' setting Checked re-enters this handler with Checked True, which may replace shipping and
    ''' sets the Enabled states before the outer Return.
    ''' </summary>
    Private Sub chkSameShipTo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHasShipTo.CheckedChanged
        If Not chkHasShipTo.Checked AndAlso Me.Visible AndAlso Me.ActiveControl Is chkHasShipTo Then
            If loaded Then
                If StAddress.DefaultAddress.HasValue Then
                    If Not StAddress.DefaultAddress.Equals(BtAddress.DefaultAddress) AndAlso WellaBexApp.Show("Are you sure you want to set same shipping address as billing address and overwrite your data?", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> DialogResult.OK Then
                        chkHasShipTo.Checked = True
                        Return
                    End If
                End If
            End If
            StAddress.DefaultAddress = BtAddress.DefaultAddress
            StAddress.DataBindings(0).WriteValue()
        End If
        If chkHasShipTo.Checked AndAlso Me.Visible AndAlso Me.ActiveControl Is chkHasShipTo Then
            ' On checking, shipping takes billing only when IsReplaceableWith allows it, so
            ' user-entered shipping data survives.
            If StAddress.DefaultAddress.IsReplaceableWith(BtAddress.DefaultAddress) Then
                StAddress.DefaultAddress = BtAddress.DefaultAddress
            End If
        End If
        ' The shipping editor and its link work only when a separate ship-to is chosen.
        StAddress.Enabled = chkHasShipTo.Checked
        cmdChangeShipAddress.Enabled = chkHasShipTo.Checked
    End Sub

    Private Sub BtAddress_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAddress.Validated
        ' While shipping follows billing, every validated billing edit is mirrored into shipping.
        If Not chkHasShipTo.Checked Then
            StAddress.DefaultAddress = BtAddress.DefaultAddress
        End If
    End Sub

    Private Sub accComboBinder_AfterAccountAndContactAdjusted(ByVal sender As Object, ByVal e As System.EventArgs) Handles accComboBinder.AfterAccountAndContactAdjusted
        Dim contact As ContactInfo = cmbContact.SelectedItem
        If contact IsNot Nothing Then
            ' Billing takes the contact's address when the user is working in the contact combo,
            ' or when IsReplaceableWith allows the current billing to be replaced.
            If cmbContact.Focused OrElse BtAddress.DefaultAddress.IsReplaceableWith(contact.Address) Then
                BtAddress.DefaultAddress = contact.Address
            End If
        End If
    End Sub

    Private Sub accComboBinder_AfterContactFiltered(ByVal sender As Object, ByVal e As System.EventArgs) Handles accComboBinder.AfterContactFiltered
        ' No account selected means there is nothing to apply to the quotation.
        If cmbAccount.SelectedId = Guid.Empty Then
            Return
        End If
        Dim contactId As Guid = cmbContact.SelectedId
        ' Needs a "SelectedId" binding on cmbAccount whose current item is a Quotation; otherwise
        ' the cast fails.
        Dim quote As Quotation = CType(cmbAccount.BindingContext(cmbAccount.DataBindings("SelectedId").DataSource).Current, Quotation)
        quote.SetAccountAndFields(cmbAccount.SelectedId)
        ' SetAccountAndFields can change the contact selection, so the earlier contact is put back
        ' when it differs.
        If cmbContact.SelectedId <> contactId Then
            cmbContact.SelectedId = contactId
        End If
    End Sub
End Class
