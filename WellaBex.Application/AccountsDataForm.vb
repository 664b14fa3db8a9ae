''' <summary>
''' Edits account data through a base data form. It binds the main-data control, the detail field
''' list and the custom tabs to the data source's properties. Editing is gated by module edit access
''' and ownership, and the owner combo's enabling is worked out from admin rights, permission, edit
''' mode and ownership. The owner combo is recomputed on load and each time IsAdvancedSearch or
''' IsGroupEdit is set, because both feed that decision. On load a validation service is tied to the
''' name and branch boxes, and ValidateData defers to it.
''' </summary>
Public Class AccountsDataForm
    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        uipBottom.Closed = False
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        EnableCmbOwner()

        ' ValidateData treats a Nothing service as passing, so nothing is validated until this
        ' runs.
        Me.CreateValidationService(validationService)
        ' The same text box is registered under both CoreName and Name, so it is tied to either
        ' property.
        validationService.AddControl(AccountMainDataControl1.txtAccount, "CoreName")
        validationService.AddControl(AccountMainDataControl1.txtAccount, "Name")
        validationService.AddControl(AccountMainDataControl1.txtAccountSite, "BranchName")
    End Sub
    Private Sub EnableCmbOwner()
        Dim isActivityManager As Boolean = WellaBexApp.IsActivitiesManager
        Dim enableShared As Boolean = EnableChangingOwner
        ' The shared setting stays changeable when the selected owner is the logged-in user, even
        ' without the owner-change right.
        If Not enableShared AndAlso _
            AccountMainDataControl1.cmbOwner.SelectedUserId = BusinessLayer.ConnectionManager.UserId Then
            enableShared = True
        End If
        ' Example: a non-admin without the owner-manager permission edits an existing account they
        ' own. The first argument is False, so the owner is locked, and the second is True, so
        ' sharing stays open.
        AccountMainDataControl1.SetEnableChangeOwner(IsAdvancedSearch OrElse EnableChangingOwner, enableShared)

    End Sub


    Public ReadOnly Property EnableChangingOwner() As Boolean
        Get
            ' Admins pass before any permission or ownership check.
            If WellaBexApp.IsAdmin() Then
                Return True
            End If
            ' used user interface conditions
            If IsGroupEdit OrElse EditMode <> DataFormMode.AddNew Then
                ' For group edit or an existing record, both the owner-manager permission and an
                ' editable current item are needed. A plain add-new passes straight through.
                If Not BusinessLayer.Settings.HasAccessToAction(BusinessLayer.PermittedAction.PERMISSION_MODULE_ACTION_ARG_ACCOUNTOWNERMANAGER) OrElse Not CanEditCurrentItem() Then
                    Return False
                End If
            End If
            ' OK:
            Return True
        End Get

    End Property

    Public Overrides Property IsAdvancedSearch() As Boolean
        Get
            Return MyBase.IsAdvancedSearch
        End Get
        Set(ByVal value As Boolean)
            ' The base value and the child control are updated before EnableCmbOwner reads them.
            MyBase.IsAdvancedSearch = value
            AccountMainDataControl1.IsAdvancedSearch = value
            EnableCmbOwner()
        End Set

    End Property

    Public Overrides Property IsGroupEdit() As Boolean
        Get
            Return MyBase.IsGroupEdit
        End Get
        Set(ByVal value As Boolean)
            MyBase.IsGroupEdit = value
            AccountMainDataControl1.IsGroupEdit = value
            EnableCmbOwner()
        End Set

    End Property

    Protected Overrides Function GetDefaultSettings() As FormSettings
        Dim res As New FormSettings()
        res.Size = My.Settings.AccountFormSize
        Return res
    End Function

    Public Sub New(ByVal editmode As DataFormMode, ByVal tabEnabled As Boolean)
        ' The chained constructor runs InitializeComponent first, so the tabs control exists when
        ' SetEditable is called.
        Me.New(editmode)

        AccountDataTabsControl1.SetEditable(tabEnabled)
    End Sub

    Protected Overrides ReadOnly Property FormLayoutRevision() As String
        Get
            Return "2012-04-02"
        End Get
    End Property

    Protected Overrides Sub OnDataSourceChangedInner()

        AddBinding(AccountMainDataControl1.txtAccount, "Text", "CoreName")
        AddBinding(AccountMainDataControl1.txtAccountSite, "Text", "BranchName")
        AddBinding(AccountMainDataControl1.txtCompanyPhone, "Text", "CompanyPhone")
        AddBinding(AccountMainDataControl1.txtWebsite, "Text", "Website")
        AddBinding(AccountMainDataControl1.chbIsShared, "Checked", "IsShared")
        AddBinding(AccountMainDataControl1.selShared, "SelectedIDs", "SharedWith")
        ' The shipment address is bound directly unless a coordinate handler exists and is
        ' multi-coordinate. Group edit always binds it.
        If IsGroupEdit OrElse AccountMainDataControl1.CoordHandlerStAddress Is Nothing OrElse Not AccountMainDataControl1.CoordHandlerStAddress.IsMultiCoord Then
            AddBinding(AccountMainDataControl1.StAddress, "DefaultAddress", "ShipmentAddress")
        End If
        If IsGroupEdit OrElse AccountMainDataControl1.CoordHandlerBtAddress Is Nothing OrElse Not AccountMainDataControl1.CoordHandlerBtAddress.IsMultiCoord Then
            AddBinding(AccountMainDataControl1.BtAddress, "DefaultAddress", "BillingAddress")
        End If

        AddBinding(AccountMainDataControl1, "Coords", "Coords")
        AddBinding(AccountMainDataControl1.cmbOwner, "SelectedUserId", "OwnerId")
        AddBinding(AccountMainDataControl1.LeadBox, "Value", "LeadID")
        AddBinding(AccountMainDataControl1.LeadSourcesComboBox, "SelectedId", "LeadSourceID")
        AddBinding(AccountMainDataControl1.PriceLevelComboBox, "SelectedId", "PriceLevelID")

        AddBinding(AccountMainDataControl1.MultiCategories1, "DataSource", "AccountTypes")
        AddBinding(AccountMainDataControl1.MultiCategories2, "DataSource", "AccountProducts")
        AddBinding(AccountMainDataControl1.txtDescription, "Text", "Description")
        AddBinding(AccountMainDataControl1.lblCreation, "Text", "CreationLocal")
        AddBinding(AccountMainDataControl1.lblLastEdit, "Text", "LastModifiedLocal")
        AddBinding(AccountMainDataControl1.lblAccountNumber, "Text", "AccountNumber")
        AddBinding(AccountFieldListEditControl1, "DataSource", "DetailDatas")

        ' Group edit has no single record, so the ship-to flag and the custom tabs are left
        ' unbound.
        If Not IsGroupEdit Then
            AddBinding(AccountMainDataControl1.chkHasShipTo, "Checked", "HasShippingAddress")
        End If
        If Not IsGroupEdit Then
            ' The tabs get the data source and binding context before BindCustomTabs, which binds
            ' against them.
            AccountDataTabsControl1.DataSource = DataSource
            AccountDataTabsControl1.BindingContext = Me.BindingContext
            AccountDataTabsControl1.BindCustomTabs()
        End If

    End Sub

    Protected Overrides Function CanEditCurrentItem() As Boolean
        ' Without module edit access, or when the current item is not an Account, curAcc is
        ' Nothing and the result is False.
        Dim curAcc As BusinessLayer.Account = If(WellaBexApp.HasAccessToModule(ObjectTypeID.AccountID, BusinessLayer.AccessPermissionLevels.Edit), TryCast(CurrentItem, BusinessLayer.Account), Nothing)
        ' Advanced search, a new account or ownership each grants editing.
        If curAcc IsNot Nothing AndAlso (IsAdvancedSearch OrElse curAcc.IsNew OrElse WellaBexApp.IsOwner(curAcc)) Then
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)
        If canEdit Then
            AccountMainDataControl1.Enabled = True
            AccountFieldListEditControl1.Enabled = True
        Else
            AccountMainDataControl1.Enabled = False
            AccountFieldListEditControl1.Enabled = False
        End If
        ' The tabs follow the same flag through their own SetEditable.
        AccountDataTabsControl1.SetEditable(canEdit)
    End Sub

    Private validationService As UiValidationService(Of WellaBex.CommonData.CAccount)
    Public Overrides Function ValidateData() As Boolean
        ' A failed Validate blocks saving.
        If validationService IsNot Nothing AndAlso Not validationService.Validate Then Return False
        Return True
    End Function
End Class
