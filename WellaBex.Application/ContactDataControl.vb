Imports WellaBex.BusinessLayer

''' <summary>
''' The main fields of a contact on ContactsDataForm: name, title, account, owner, phones, e-mail,
''' address, the two category lists, lead and lead source, and the primary / mass-mail / Outlook
''' flags. The form binds the fields. Where several coord types exist (phone, e-mail and address
''' types), a CoordHandler puts a type chooser in place of the field's label.
''' </summary>
Public Class ContactDataControl
    Inherits SafeUserControl

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblSalutation As System.Windows.Forms.Label
    Friend WithEvents txtSalutation As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents txtContact As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents cmbAccount As AccountsComboBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cmbOwner As AssignedToComboBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents txtPhone As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtPhoneExt As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblMobile As System.Windows.Forms.Label
    Friend WithEvents txtMobile As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtFax As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents AddressBox1 As AddressBoxGeneric
    Friend WithEvents lblContactType1 As System.Windows.Forms.Label
    Friend WithEvents ContactType1CheckedComboBox1 As ContactType1CheckedComboBox
    Friend WithEvents lblContactType2 As System.Windows.Forms.Label
    Friend WithEvents ContactType2CheckedComboBox1 As ContactType2CheckedComboBox
    Friend WithEvents lblLead As System.Windows.Forms.Label
    Friend WithEvents LeadBox As LeadBox
    Friend WithEvents lblLeadSource As System.Windows.Forms.Label
    Friend WithEvents LeadSourcesComboBox As LeadSourcesComboBox
    Friend WithEvents cbIsPrimaryContact As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbOptOutFromMassMail As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbOLSync As Janus.Windows.EditControls.UICheckBox

    Private allCoordHandlers() As CoordHandler
    Private phoneHandler As CoordHandler
    Private mobileHandler As CoordHandler
    Private faxHandler As CoordHandler
    Private emailHandler As CoordHandler
    Private addressHandler As CoordHandler

    Private Const LabelWidth As Integer = 84
    Private Const RowHeight As Integer = 25
    Private Const ColumnWidth As Integer = 320

    Public Sub New()
        InitializeComponent()
        txtContact.MaxLength = 100
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()
        ' Left column: who the contact is.
        txtSalutation = AddEditRow(lblSalutation, "Salutation:", 0, 0, 0)
        txtContact = AddEditRow(lblContact, "Contact:", 0, 1, 1)
        txtTitle = AddEditRow(lblTitle, "Title:", 0, 2, 2)
        cmbAccount = New AccountsComboBox()
        AddRow(lblAccount, "Account:", 0, 3, cmbAccount, 3)
        cmbOwner = New AssignedToComboBox()
        AddRow(lblOwner, "Owner:", 0, 4, cmbOwner, 4)
        ContactType1CheckedComboBox1 = New ContactType1CheckedComboBox()
        AddRow(lblContactType1, "Category1:", 0, 5, ContactType1CheckedComboBox1, 5)
        ContactType2CheckedComboBox1 = New ContactType2CheckedComboBox()
        AddRow(lblContactType2, "Category2:", 0, 6, ContactType2CheckedComboBox1, 6)
        LeadBox = New LeadBox()
        AddRow(lblLead, "Lead:", 0, 7, LeadBox, 7)
        LeadSourcesComboBox = New LeadSourcesComboBox()
        AddRow(lblLeadSource, "Lead source:", 0, 8, LeadSourcesComboBox, 8)
        ' Right column: how to reach the contact.
        txtPhone = AddEditRow(lblPhone, "Phone:", 1, 0, 10)
        txtPhone.Width -= 66
        txtPhoneExt = New Janus.Windows.GridEX.EditControls.EditBox()
        txtPhoneExt.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        txtPhoneExt.Location = New System.Drawing.Point(txtPhone.Right + 6, txtPhone.Top)
        txtPhoneExt.Size = New System.Drawing.Size(60, 20)
        txtPhoneExt.TabIndex = 11
        Me.Controls.Add(txtPhoneExt)
        txtMobile = AddEditRow(lblMobile, "Mobile:", 1, 1, 12)
        txtFax = AddEditRow(lblFax, "Fax:", 1, 2, 13)
        txtEmail = AddEditRow(lblEmail, "E-mail:", 1, 3, 14)
        AddressBox1 = New AddressBoxGeneric()
        AddRow(lblAddress, "Address:", 1, 4, AddressBox1, 15)
        AddressBox1.Height = RowHeight * 4 - 5
        cbIsPrimaryContact = AddCheckBox("Primary contact", 1, 8, 0, 16)
        cbOptOutFromMassMail = AddCheckBox("Opt out of mass mail", 1, 8, 1, 17)
        cbOLSync = AddCheckBox("Outlook sync", 1, 9, 0, 18)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "ContactDataControl"
        Me.Size = New System.Drawing.Size(ColumnWidth * 2 + 8, RowHeight * 10 + 8)
        Me.ResumeLayout(False)
    End Sub

    Private Sub AddRow(ByRef label As System.Windows.Forms.Label, ByVal caption As String, ByVal column As Integer,
                       ByVal row As Integer, ByVal field As Control, ByVal tabIndex As Integer)
        Dim left As Integer = column * ColumnWidth
        Dim top As Integer = 4 + row * RowHeight
        label = New System.Windows.Forms.Label()
        label.AutoSize = False
        label.Location = New System.Drawing.Point(left + 3, top)
        label.Size = New System.Drawing.Size(LabelWidth - 6, 20)
        label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        label.Text = caption
        label.TabIndex = tabIndex
        field.Location = New System.Drawing.Point(left + LabelWidth, top)
        field.Size = New System.Drawing.Size(ColumnWidth - LabelWidth - 6, 20)
        field.TabIndex = tabIndex
        Me.Controls.Add(label)
        Me.Controls.Add(field)
    End Sub

    Private Function AddEditRow(ByRef label As System.Windows.Forms.Label, ByVal caption As String, ByVal column As Integer,
                                ByVal row As Integer, ByVal tabIndex As Integer) As Janus.Windows.GridEX.EditControls.EditBox
        Dim box As New Janus.Windows.GridEX.EditControls.EditBox()
        AddRow(label, caption, column, row, box, tabIndex)
        Return box
    End Function

    Private Function AddCheckBox(ByVal caption As String, ByVal column As Integer, ByVal row As Integer,
                                 ByVal half As Integer, ByVal tabIndex As Integer) As Janus.Windows.EditControls.UICheckBox
        Dim check As New Janus.Windows.EditControls.UICheckBox()
        check.BackColor = System.Drawing.Color.Transparent
        check.Location = New System.Drawing.Point(column * ColumnWidth + LabelWidth + half * 120, 4 + row * RowHeight)
        check.Size = New System.Drawing.Size(half * 20 + 118, 20)
        check.Text = caption
        check.TabIndex = tabIndex
        Me.Controls.Add(check)
        Return check
    End Function

#Region "Modes"

    Private _isNew As Boolean
    Public Property IsNew() As Boolean
        Get
            Return _isNew
        End Get
        Set(ByVal value As Boolean)
            _isNew = value
        End Set
    End Property

    Private _isGroupEdit As Boolean
    ''' <summary>
    ''' Group edit: the owner list offers "no change", the name is not edited, the flags show
    ''' "no change" as indeterminate, and the coord type choosers are off.
    ''' </summary>
    Public Property IsGroupEdit() As Boolean
        Get
            Return _isGroupEdit
        End Get
        Set(ByVal value As Boolean)
            _isGroupEdit = value
            If value Then
                cmbOwner.AddUser(UserInfo.NO_USER_CHANGE)
                txtContact.Enabled = False
                SetForGroupEdit(cbIsPrimaryContact)
                SetForGroupEdit(cbOptOutFromMassMail)
                SetForGroupEdit(cbOLSync)
            End If
        End Set
    End Property

    Private _isSearch As Boolean
    ''' <summary>Search: the flags start indeterminate, which means "any".</summary>
    Public Property IsSearch() As Boolean
        Get
            Return _isSearch
        End Get
        Set(ByVal value As Boolean)
            _isSearch = value
            If value Then
                SetForGroupEdit(cbIsPrimaryContact)
                SetForGroupEdit(cbOptOutFromMassMail)
                SetForGroupEdit(cbOLSync)
            End If
        End Set
    End Property

    Private _isAdvancedSearch As Boolean
    Public Property IsAdvancedSearch() As Boolean
        Get
            Return _isAdvancedSearch
        End Get
        Set(ByVal value As Boolean)
            _isAdvancedSearch = value
            ' Searching may leave the owner empty; editing may not.
            cmbOwner.EmptyUserAllowed = value
        End Set
    End Property

    ''' <summary>
    ''' Makes a check box three-state and indeterminate, so "leave as it is" (group edit) or "any"
    ''' (search) can be told from a real choice.
    ''' </summary>
    Public Shared Sub SetForGroupEdit(ByVal check As Janus.Windows.EditControls.UICheckBox)
        check.ThreeState = True
        check.CheckState = CheckState.Indeterminate
    End Sub

#End Region

#Region "Coords"

    Private _coords As Coords
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Coords() As Coords
        Get
            Return _coords
        End Get
        Set(ByVal value As Coords)
            _coords = value
            InitCoordHandlers()
            If allCoordHandlers IsNot Nothing Then
                For Each h As CoordHandler In allCoordHandlers
                    If h IsNot Nothing Then h.Coords = value
                Next
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CoordHandlerPhone() As ICoordHandler
        Get
            InitCoordHandlers()
            Return phoneHandler
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CoordHandlerMobile() As ICoordHandler
        Get
            InitCoordHandlers()
            Return mobileHandler
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CoordHandlerFax() As ICoordHandler
        Get
            InitCoordHandlers()
            Return faxHandler
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CoordHandlerEmail() As ICoordHandler
        Get
            InitCoordHandlers()
            Return emailHandler
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CoordHandlerAddress() As ICoordHandler
        Get
            InitCoordHandlers()
            Return addressHandler
        End Get
    End Property

    ''' <summary>
    ''' Runs once. Without coords support, and in group edit and search, there are no handlers
    ''' (the CoordHandler properties give Nothing) and the fields bind straight to the contact.
    ''' Phones share one type list: slot 1 is Phone with its extension, 2 Mobile, 3 Fax.
    ''' </summary>
    Private Sub InitCoordHandlers()
        If allCoordHandlers IsNot Nothing OrElse DesignMode Then
            Return
        End If
        If Not GlobalCache.Instance.CoordsSupported OrElse _isGroupEdit OrElse _isSearch OrElse _isAdvancedSearch Then
            allCoordHandlers = New CoordHandler() {}
            Return
        End If
        phoneHandler = New CoordHandler(lblPhone, txtPhone, Coords.ContactPhoneTypeID, 1, Coords.CoordTypeID_ContactBusinessPhone, Nothing)
        phoneHandler.Extension = txtPhoneExt
        mobileHandler = New CoordHandler(lblMobile, txtMobile, Coords.ContactPhoneTypeID, 2, Coords.CoordTypeID_ContactMobilePhone, Nothing)
        faxHandler = New CoordHandler(lblFax, txtFax, Coords.ContactPhoneTypeID, 3, Coords.CoordTypeID_ContactFax, Nothing)
        emailHandler = New CoordHandler(lblEmail, txtEmail, Coords.ContactEmailTypeID, 1, Coords.CoordTypeID_ContactEmail, Nothing)
        addressHandler = New CoordHandler(lblAddress, Nothing, Coords.ContactAddressTypeID, 1, Coords.CoordTypeID_ContactBusinessAddress, Nothing)
        addressHandler.AddressObj = AddressBox1
        allCoordHandlers = New CoordHandler() {phoneHandler, mobileHandler, faxHandler, emailHandler, addressHandler}
        ' Disposed with the control.
        For Each h As CoordHandler In allCoordHandlers
            components.Add(h)
        Next
    End Sub

#End Region

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If DesignMode Then
            Return
        End If
        InitCoordHandlers()
        lblContactType1.Text = UserFieldsHelper.GetUserDefinedValue(WellaBex.CommonData.UserDefinedFieldId.ContactType1) & ":"
        lblContactType2.Text = UserFieldsHelper.GetUserDefinedValue(WellaBex.CommonData.UserDefinedFieldId.ContactType2) & ":"
        If _isGroupEdit OrElse _isSearch Then
            For Each h As CoordHandler In allCoordHandlers
                If h IsNot Nothing Then h.DisableOnGroupEdit()
            Next
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
