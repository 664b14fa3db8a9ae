' A sale editing control that pairs account and contact combo boxes through an
' AccountContactComboBinder with numeric boxes for shipping, tax rate and calculated totals. The
' constructor creates the binder and adds it to the control's components. When the binder filters
' contacts, the selected account is pushed into the bound Sale and the contact choice is restored.
' After the account and contact are adjusted, the contact's address may become the default
' address. SetGroupEdit unbinds the numeric boxes for editing several sales together, and the
' inAccountChange flag blocks re-entry while the Sale is being updated.
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

Public Class SaleDataControl

    Private _isNew As Boolean = False
    Private inAccountChange As Boolean

    Private Sub MainDataControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then
            Return
        End If

    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        cmbStatus.ObjectTypeID = CommonData.ObjectTypeID.SaleStatus
    End Sub

    Public Sub EnableUserUpdates(ByVal enableUpdates As Boolean)
        accComboBinder.EnableUserUpdates(enableUpdates)
    End Sub

    Public Property IsNew() As Boolean
        Get
            Return _isNew
        End Get
        Set(ByVal value As Boolean)
            _isNew = value
        End Set
    End Property

    Friend Property ShippingAndHandlingValue() As Nullable(Of Decimal)
        Get
            Return txtShippingAndHandling.Value
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            ' A negative value clears the box, so -5 shows empty and 12.5 is kept. A null value
            ' makes the comparison Nothing, which If treats as False, so null reaches the Else
            ' branch and also leaves the box empty.
            If value < 0 Then
                txtShippingAndHandling.Value = Nothing
            Else
                txtShippingAndHandling.Value = value
            End If
        End Set
    End Property
    Friend Property TaxRateValue() As Nullable(Of Decimal)
        Get
            Return txtTaxRate.Value
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If value < 0 Then
                txtTaxRate.Value = Nothing
            Else
                txtTaxRate.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' In group edit, shipping and tax rate stay editable but are unbound. The calculated fields
    ''' are cleared and disabled, because they cannot show one value for many sales.
    ''' </summary>
    Public Sub SetGroupEdit(ByVal value As Boolean)
        ' Move all the calculated fields to free text editr
        cmbSaleRep.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        cmbSaleRep.ShowNoChange = True
        SetGroupEdit(Me.txtShippingAndHandling, True)
        SetGroupEdit(Me.txtTaxRate, True)

        SetGroupEdit(Me.txtSubTotal, False)
        SetGroupEdit(Me.txtTotal, False)
        SetGroupEdit(Me.txtTax, False)
        SetGroupEdit(Me.txtCost, False)
        SetGroupEdit(Me.txtCommission, False)

    End Sub

    Private Shared Sub SetGroupEdit(ByVal txt As Janus.Windows.GridEX.EditControls.NumericEditBox, ByVal allowEdit As Boolean)
        txt.NullBehavior = Janus.Windows.GridEX.NumericEditNullBehavior.NoKey
        ' Clearing the bindings before resetting the value stops the empty value from being
        ' written back to a bound object.
        txt.DataBindings.Clear()
        txt.Value = Nothing
        txt.Enabled = allowEdit

    End Sub

    ''' <summary>
    ''' This needs each box to still have its first binding, so it cannot follow SetGroupEdit, which
    ''' removes them.
    ''' </summary>
    Public Sub UpdateReadOnlyFields()
        Me.txtTotal.DataBindings(0).ReadValue()
        Me.txtSubTotal.DataBindings(0).ReadValue()
        Me.txtCommission.DataBindings(0).ReadValue()
    End Sub

    Private WithEvents accComboBinder As AccountContactComboBinder
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' The designer may leave components as Nothing, so a container is created here to hold the
        ' binder.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        Me.accComboBinder = New AccountContactComboBinder(Me.cmbAccount, Me.cmbContact)
        Me.components.Add(accComboBinder)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub accComboBinder_AfterAccountAndContactAdjusted(ByVal sender As Object, ByVal e As System.EventArgs) Handles accComboBinder.AfterAccountAndContactAdjusted
        Dim ci As ContactInfo = cmbContact.SelectedItem
        If ci Is Nothing Then
            Return
        End If

        ' The address is replaced when the user is working in the contact combo, or when the
        ' current default address allows the replacement.
        If cmbContact.Focused OrElse Me.BtAddress.DefaultAddress.IsReplaceableWith(ci.Address) Then
            Me.BtAddress.DefaultAddress = ci.Address
        End If
    End Sub
    Private Sub accComboBinder_AfterContactFiltered(ByVal sender As Object, ByVal e As System.EventArgs) Handles accComboBinder.AfterContactFiltered

        ' Changing the Sale or the contact below can raise this event again, and the flag stops
        ' that nested call.
        If inAccountChange Then
            Return
        End If

        inAccountChange = True
        If cmbAccount.SelectedId = Guid.Empty Then
            inAccountChange = False
            Return
        End If

        ' The contact id is saved because SetAccountAndFields may change the contact; it is
        ' restored only if it differs.
        Dim id As Guid = Me.cmbContact.SelectedId
        ' The Sale is the current item of whatever data source the account combo's SelectedId is
        ' bound to.
        Dim sale As Sale = CType(Me.cmbAccount.BindingContext(cmbAccount.DataBindings.Item("SelectedId").DataSource).Current, Sale)

        sale.SetAccountAndFields(Me.cmbAccount.SelectedId)

        If Me.cmbContact.SelectedId <> id Then
            Me.cmbContact.SelectedId = id
        End If
        inAccountChange = False

    End Sub
End Class
