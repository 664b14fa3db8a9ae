' Keeps a set of typed contact coordinates (phones, e-mails, addresses) for one slot of a form and
' mirrors the chosen one into a label, edit box, extension box, address control and "default"
' checkbox. The constructor overlays a link label and a type combo on the label when the object
' type has more than one enabled coordinate type. Assigning Coords picks or creates the coordinate
' to show, and picking a combo item switches to another one. Validated events write edits back
' into the selected coordinate. When it is the default, they also write into the parent Contact or
' Account. The _inChange counter stops those write-backs and binding pushes while the handler
' itself is changing state.
Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Friend Class CoordHandler
    Inherits Component
    Implements ICoordHandler


    Private WithEvents _box As Janus.Windows.GridEX.EditControls.EditBox
    Private WithEvents _ext As Janus.Windows.GridEX.EditControls.EditBox
    ''' <summary>
    ''' Whatever control is assigned here must implement IHasDefaultAddress, since the Address
    ''' property casts it to that interface.
    ''' </summary>
    Private WithEvents _addressObj As Control
    Private WithEvents _cmb As ValueComboBox
    Private WithEvents _lnk As LinkLabel
    Private WithEvents _chk As Janus.Windows.EditControls.UICheckBox

    ''' <summary>
    ''' The coordinate the edit controls currently show; assign it through SelectedCoord so the
    ''' controls are enabled and reloaded with it.
    ''' </summary>
    Private _selectedCoord As Coord
    Private _coords As Coords
    ''' <summary>
    ''' Enabled named types for typeID in display order, filled once in the constructor; every
    ''' lookup and filter in this class is limited to these IDs.
    ''' </summary>
    Private coordTypes() As NamedObject
    ''' <summary>
    ''' Nesting counter rather than a flag, because the Coords setter and the combo handler can each
    ''' be active while SetCoord runs; PushBinding and the checkbox auto-check only act when it is
    ''' back at zero.
    ''' </summary>
    Private _inChange As Integer

    Private lbl As Label
    Private typeID As ObjectTypeID
    ''' <summary>
    ''' Slot number of this handler; a coordinate whose Idx equals it is the default for the slot,
    ''' and for phones it also picks the Contact field (1 phone, 2 mobile, 3 fax).
    ''' </summary>
    Private idx As Integer


    ''' <summary>
    ''' Type to seed or fall back to when no coordinate of this slot exists yet.
    ''' </summary>
    Private defContactTypeID As Guid

    Private _isMultiCoord As Boolean
    ''' <summary>
    ''' Freezes the slot on its current type for group editing by showing only the plain label and
    ''' hiding the link, combo and checkbox.
    ''' </summary>
    Public Sub DisableOnGroupEdit()
        If _lnk IsNot Nothing Then
            _lnk.Enabled = False
            If _lnk.Visible Then _lnk.Visible = False
        End If
        lbl.Visible = True
        If _cmb IsNot Nothing Then
            _cmb.Visible = False
            _cmb.Enabled = False
        End If
        If _chk IsNot Nothing Then
            _chk.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Reads or writes the address shown by AddressObj; with no address control it reads Nothing
    ''' and ignores writes.
    ''' </summary>
    Public Property Address() As ContactAddress
        Get
            If _addressObj IsNot Nothing Then
                Return DirectCast(_addressObj, IHasDefaultAddress).DefaultAddress
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ContactAddress)
            If _addressObj IsNot Nothing Then DirectCast(_addressObj, IHasDefaultAddress).DefaultAddress = value
        End Set
    End Property
    Public Property AddressObj() As Control
        Get
            Return _addressObj
        End Get
        Set(ByVal value As Control)
            _addressObj = value
        End Set
    End Property

    ''' <summary>
    ''' Enabling reloads each control from SelectedCoord, and disabling blanks it, so callers must
    ''' set _selectedCoord before calling with True.
    ''' </summary>
    Private Sub EnableAllBoxes(ByVal setEnabled As Boolean)
        If _box IsNot Nothing Then
            _box.Enabled = setEnabled
            If Not setEnabled Then
                _box.Text = ""
            Else
                _box.Text = SelectedCoord.Coord
            End If
        End If
        If _ext IsNot Nothing Then
            _ext.Enabled = setEnabled
            If Not setEnabled Then
                _ext.Text = ""
            Else
                _ext.Text = SelectedCoord.Ext
            End If
        End If
        If _addressObj IsNot Nothing Then
            _addressObj.Enabled = setEnabled
            If Not setEnabled Then
                Address = Nothing
            Else
                Dim coordAddr As ContactAddress = SelectedCoord.DefaultAddress
                ' When the coordinate has no address yet but the control already shows one, the
                ' control's address is kept instead of being cleared.
                If Not coordAddr.HasValue AndAlso Address.HasValue Then Exit Sub
                Address = coordAddr
            End If
        End If
    End Sub
    Public Property Extension() As Janus.Windows.GridEX.EditControls.EditBox
        Get
            Return _ext
        End Get
        Set(ByVal value As Janus.Windows.GridEX.EditControls.EditBox)
            _ext = value
        End Set
    End Property

    ''' <summary>
    ''' Every assignment, including Nothing, goes through EnableAllBoxes, so the edit controls
    ''' always follow the selection.
    ''' </summary>
    Private Property SelectedCoord() As Coord
        Get
            Return _selectedCoord
        End Get
        Set(ByVal value As Coord)
            _selectedCoord = value
            EnableAllBoxes(value IsNot Nothing)
        End Set
    End Property


    Public ReadOnly Property FilteredTypes() As NamedObject()
        Get
            Return coordTypes
        End Get
    End Property

    ''' <summary>
    ''' Coordinates held by this slot (Idx = idx) whose type is one of the filtered types.
    ''' </summary>
    Private Function EnumCurrentCoords() As IEnumerable(Of Coord)
        Return From x In Coords Where x.Idx = idx AndAlso coordTypes.Any(Function(y) y.ID = x.CoordTypeID)
    End Function

    ''' <summary>
    ''' With two or more types, prefers the slot's first coordinate that has a value, then its first
    ''' coordinate at all; with a single type it always returns Nothing, so the Coords setter takes
    ''' the seeding path.
    ''' </summary>
    Private Function GetDefaultCoord() As Coord
        If coordTypes.Length > 1 Then
            Dim curCoords = EnumCurrentCoords()

            Dim cx = curCoords.FirstOrDefault(Function(x) Not String.IsNullOrEmpty(x.Coord))
            If cx Is Nothing Then cx = curCoords.FirstOrDefault()
            Return cx
        Else
            Return Nothing
        End If
    End Function

    Public Property Coords() As Coords
        Get
            Return _coords
        End Get
        Set(ByVal value As Coords)
            ' Reassigning the same collection or Nothing leaves the current selection untouched.
            If value Is _coords Then Exit Property
            If value Is Nothing Then Exit Property

            Try
                ' Raised for the whole setup so SetCoord and the field writes below do not trigger
                ' write-backs or binding pushes halfway through.
                _inChange += 1
                _coords = value

                Dim cx = GetDefaultCoord()

                ' No existing coordinate for this slot, so one of the default type is created and
                ' seeded from the parent object's own field for that type, e.g. Contact.Mobile for
                ' the mobile phone type.
                If cx Is Nothing Then
                    Dim dvStr As String = Nothing
                    Dim dvStrExt As String = Nothing
                    Dim dvAddress As ContactAddress? = Nothing

                    Select Case defContactTypeID
                        Case Coords.CoordTypeID_ContactBusinessPhone
                            Dim x = DirectCast(Coords.ParentObj, Contact)
                            dvStr = Nz(x.Phone)
                            dvStrExt = Nz(x.PhoneExt)
                        Case Coords.CoordTypeID_ContactMobilePhone
                            Dim x = DirectCast(Coords.ParentObj, Contact)
                            dvStr = Nz(x.Mobile)
                        Case Coords.CoordTypeID_ContactEmail
                            Dim x = DirectCast(Coords.ParentObj, Contact)
                            dvStr = Nz(x.Email)
                        Case Coords.CoordTypeID_ContactFax
                            Dim x = DirectCast(Coords.ParentObj, Contact)
                            dvStr = Nz(x.Fax)
                        Case Coords.CoordTypeID_AccountPhone
                            Dim x = DirectCast(Coords.ParentObj, Account)
                            dvStr = Nz(x.CompanyPhone)
                        Case Coords.CoordTypeID_ContactBusinessAddress
                            Dim x = DirectCast(Coords.ParentObj, Contact)
                            dvAddress = x.DefaultAddress
                        Case Coords.CoordTypeID_AccountBillingAddress
                            Dim x = DirectCast(Coords.ParentObj, Account)
                            dvAddress = x.BillingAddress
                        Case Coords.CoordTypeID_AccountShipmentAddress
                            Dim x = DirectCast(Coords.ParentObj, Account)
                            dvAddress = x.ShipmentAddress
                    End Select
                    'set new coord
                    SetCoord(defContactTypeID)
                    If dvStr IsNot Nothing Then
                        ' Parent values only fill an empty coordinate; a value already stored on
                        ' the coordinate wins.
                        If String.IsNullOrEmpty(SelectedCoord.Coord) Then
                            SelectedCoord.Coord = dvStr
                            _box.Text = dvStr
                        End If
                    End If
                    If dvStrExt IsNot Nothing Then
                        If String.IsNullOrEmpty(SelectedCoord.Ext) Then
                            SelectedCoord.Ext = dvStrExt
                            If _ext IsNot Nothing Then _ext.Text = dvStrExt
                        End If
                    End If
                    ' Leaving here still runs the Finally decrement but skips PushBinding below.
                    If dvAddress Is Nothing OrElse Not dvAddress.Value.HasValue Then Exit Property
                    Dim dvAddressVal = dvAddress.Value
                    ' Like the text values, the parent's address is copied only when the
                    ' coordinate has none.
                    If dvAddressVal.HasValue AndAlso Not SelectedCoord.DefaultAddress.HasValue Then
                        SelectedCoord.DefaultAddress = dvAddress.Value
                        Address = dvAddress.Value
                    End If
                Else
                    SetCoord(cx.CoordTypeID)
                End If
            Finally
                _inChange -= 1
            End Try

            ' Runs after the counter drops, so defaults and control bindings are pushed once for
            ' the finished setup.
            PushBinding()

        End Set
    End Property

    ''' <summary>
    ''' Turns Nothing into an empty string, so the seeding code treats "field not set" like an empty
    ''' value and still selects the coordinate.
    ''' </summary>
    Private Shared Function Nz(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s
    End Function

    ''' <summary>
    ''' Selects the first coordinate of the given type in the whole collection, whatever its Idx,
    ''' and creates one when none exists. An empty ID with no match clears the selection and
    ''' disables the controls.
    ''' </summary>
    Private Sub SetCoord(ByVal id As Guid)
        Dim cx = Coords.FirstOrDefault(Function(x) x.CoordTypeID = id)
        Dim typeDesc As NamedObject
        If cx Is Nothing Then
            If id = Guid.Empty Then
                SelectedCoord = Nothing
                Exit Sub
            End If

            cx = _coords.AddNew
            cx.CoordTypeID = id
            ' The label shows the new type's name only when the type is among the filtered types.
            typeDesc = coordTypes.FirstOrDefault(Function(x) x.ID = id)
            If typeDesc IsNot Nothing Then
                lbl.Text = typeDesc.Name
                ' A new coordinate takes over this slot's Idx only when no other coordinate
                ' already holds it, so an existing default is never displaced here.
                If _chk IsNot Nothing AndAlso idx > 0 Then
                    'idx renewal fix
                    If Not (From cy In Coords Where cy.Idx = idx AndAlso Not cy Is cx).Any Then
                        cx.Idx = idx
                    End If

                End If
            End If
            ' Marks the added coordinate as newly created.
            cx.MarkCreated()
        End If
        SelectedCoord = cx
        If _chk IsNot Nothing Then
            ' The checkbox shows whether the selected coordinate is this slot's default.
            _chk.Checked = (cx.Idx = idx)
        End If

        If cx Is Nothing Then
            _cmb.SelectedId = Guid.Empty
        Else
            _cmb.SelectedId = id
        End If
        ' Falls back to the first combo item when no ID was selected.
        If _cmb.SelectedId = Guid.Empty Then
            _cmb.SelectedId = _cmb.Items.FirstOrDefault.Id
        End If
    End Sub

    ''' <summary>
    ''' Values not among FilteredTypes are ignored, so the default always stays a type the combo can
    ''' show.
    ''' </summary>
    Public Property DefaultContactTypeID() As Guid
        Get
            Return defContactTypeID
        End Get
        Set(ByVal value As Guid)
            If FilteredTypes IsNot Nothing AndAlso FilteredTypes.Any(Function(x) x.ID = value) Then
                defContactTypeID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds the overlay controls next to the label, loads the enabled types for typeID and
    ''' chooses single- or multi-type mode.
    ''' </summary>
    Public Sub New(ByVal lbl As Label, ByVal txtBox As Janus.Windows.GridEX.EditControls.EditBox, ByVal typeID As ObjectTypeID, ByVal idx As Integer, ByVal defContactTypeID As Guid, ByVal chkBox As Janus.Windows.EditControls.UICheckBox)
        _chk = chkBox
        Me.lbl = lbl
        _box = txtBox
        'one ·
        'multi :  ·[chk]
        'Two :    ·[chk]
        Me.typeID = typeID
        Me.idx = idx
        Me.defContactTypeID = defContactTypeID

        ' The combo takes the edit box's tab position (or the one after the label) and the
        ' checkbox comes right after it.
        Dim tabIdx As Integer
        If txtBox IsNot Nothing Then
            tabIdx = txtBox.TabIndex
        Else
            tabIdx = lbl.TabIndex + 1
        End If
        If chkBox IsNot Nothing Then chkBox.TabIndex = tabIdx + 1

        _cmb = New ValueComboBox
        _cmb.TabIndex = tabIdx
        _lnk = New LinkLabel()
        _lnk.Text = lbl.Text
        _lnk.TabIndex = lbl.TabIndex
        _lnk.TabStop = False
        _cmb.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList

        If _box IsNot Nothing Then

            'calculate combobx size and location
            _cmb.Size = New Size(lbl.Width + lbl.Margin.Size.Width, _box.Height)
            ' The combo covers the label plus its horizontal margins, e.g. a label at X=10, width
            ' 80, margins 3 gives a combo 86 wide at X=7; it is top-aligned with the edit box and
            ' never placed left of X=1.
            _cmb.Location = New Drawing.Point(Math.Max(1, lbl.Location.X - lbl.Margin.Left), _box.Top)
        Else
            'calculate combobx size and location
            _cmb.Size = New Size(lbl.Width + lbl.Margin.Size.Width, lbl.Height + lbl.Margin.Size.Height)
            _cmb.Location = New Drawing.Point(Math.Max(1, lbl.Location.X - lbl.Margin.Left), lbl.Location.Y - lbl.Margin.Top)
        End If
        'do the rest
        _cmb.Anchor = lbl.Anchor
        _cmb.Margin = New Padding(0)

        ' AutoSize is switched off before sizing, so the link label keeps exactly the combo's
        ' bounds.
        CType(_lnk, Label).AutoSize = False 'now set the size
        _lnk.Size = _cmb.Size 'set the location etc.
        _lnk.Location = _cmb.Location
        _lnk.Anchor = _cmb.Anchor
        _lnk.TextAlign = Drawing.ContentAlignment.MiddleRight
        _lnk.BackColor = Drawing.Color.Transparent

        _lnk.Visible = False
        _lnk.Dock = lbl.Dock
        ' Both overlay controls go into the label's own parent, so lbl must already be placed in a
        ' container.
        lbl.Parent.Controls.Add(_lnk)

        _cmb.Visible = False
        _cmb.Dock = lbl.Dock
        lbl.Parent.Controls.Add(_cmb)

        coordTypes = (From x In GlobalCache.Instance.GetNamedObjects(typeID) Where Not x Is Nothing AndAlso x.Enabled Order By x.Order).ToArray

        ' Replaces the default type passed in with the first type in display order, which the
        ' setter accepts since it is in FilteredTypes.
        If coordTypes.Length > 0 Then DefaultContactTypeID = coordTypes(0).ID

        ' Several types: the label is swapped for the clickable link and the combo lists them. A
        ' single type keeps the plain label and hides combo and checkbox.
        If coordTypes.Length > 1 Then
            lbl.Visible = False
            _lnk.Visible = True
            _cmb.Items = (From t In coordTypes Select New NameWithId(t.Name, t.ID)).ToArray
            _isMultiCoord = True
        Else
            lbl.Visible = True
            _cmb.Visible = False
            If _chk IsNot Nothing Then _chk.Visible = False
            _isMultiCoord = False
        End If

    End Sub
    Public ReadOnly Property IsMultiCoord() As Boolean Implements ICoordHandler.IsMultiCoord
        Get
            Return _isMultiCoord
        End Get
    End Property
    Private Sub _cmb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmb.Leave
        'this really takes care of some WinForms bug: some (usually which have DropDown CBO style)  DD buttons don't show if invisibit on win loose
        Try
            _lnk.Visible = True
            _cmb.Visible = True
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Switches the slot to the picked type, moves the default mark if this slot is the default,
    ''' then pushes values and folds the combo back into the link.
    ''' </summary>
    Private Sub _cmb_SelectedIdChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmb.SelectedIdChanged
        Try
            _inChange += 1

            SetCoord(_cmb.SelectedId)
            If IsDefaultCoordSelected Then
                SetDefaultCoord()
            End If

        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        Finally
            _inChange -= 1
        End Try
        Try
            ' Only a change not nested in other handler work forces a hidden checkbox on, so a
            ' slot without a visible checkbox always stays the default.
            If _inChange = 0 Then
                If _chk IsNot Nothing AndAlso Not _chk.Visible Then _chk.Checked = True
            End If
            PushBinding()

            'show link label instead of the combo
            If _cmb.Visible Then
                _lnk.Visible = True
                _cmb.Visible = False
            End If
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the default coordinate into the parent's own field, e.g. typeID ContactPhoneTypeID
    ''' with idx 2 sets Contact.Mobile. It does nothing in single-type mode or when this slot is not
    ''' the default.
    ''' </summary>
    Private Sub PushDefaultValues()
        If Not IsMultiCoord Then Exit Sub
        If Not IsDefaultCoordSelected Then Exit Sub
        Dim defCoord = GetDefaultCoord()
        Dim defCoordValue As String
        ' Without a stored default coordinate, the edit box text (or an empty string) is pushed
        ' instead.
        If defCoord Is Nothing Then
            If _box Is Nothing Then
                defCoordValue = ""
            Else
                defCoordValue = _box.Text
            End If
        Else
            defCoordValue = defCoord.Coord
        End If

        Select Case typeID
            Case Coords.ContactAddressTypeID
                If defCoord IsNot Nothing Then
                    With DirectCast(Coords.ParentObj, Contact)
                        .DefaultAddress = defCoord.DefaultAddress
                    End With
                Else
                    With DirectCast(Coords.ParentObj, Contact)
                        .DefaultAddress = Nothing
                    End With
                End If

            Case Coords.ContactEmailTypeID
                With DirectCast(Coords.ParentObj, Contact)
                    .Email = defCoordValue
                End With

            Case Coords.ContactPhoneTypeID
                Select Case idx
                    Case 1
                        With DirectCast(Coords.ParentObj, Contact)
                            .Phone = defCoordValue
                            If defCoord Is Nothing Then
                                .PhoneExt = String.Empty
                            Else
                                .PhoneExt = defCoord.Ext
                            End If
                        End With
                    Case 2
                        With DirectCast(Coords.ParentObj, Contact)
                            .Mobile = defCoordValue
                        End With
                    Case 3
                        With DirectCast(Coords.ParentObj, Contact)
                            .Fax = defCoordValue
                        End With
                    ' Slot 4 has no Contact field to update; any other slot number, or a typeID
                    ' not listed, throws.
                    Case 4
                        Exit Sub
                    Case Else
                        Throw New NotImplementedException()
                End Select

            Case Coords.AccountShippingAddressTypeID
                If defCoord IsNot Nothing Then
                    With DirectCast(Coords.ParentObj, Account)
                        .ShipmentAddress = defCoord.DefaultAddress
                    End With
                Else
                    With DirectCast(Coords.ParentObj, Account)
                        .ShipmentAddress = ContactAddress.Empty
                    End With
                End If

            Case Coords.AccountBillingAddressTypeID
                If defCoord IsNot Nothing Then
                    With DirectCast(Coords.ParentObj, Account)
                        .BillingAddress = defCoord.DefaultAddress
                    End With
                Else
                    With DirectCast(Coords.ParentObj, Account)
                        .BillingAddress = ContactAddress.Empty
                    End With
                End If

            Case Else
                Throw New NotImplementedException()
        End Select
    End Sub
    ''' <summary>
    ''' While the counter is above zero nothing is written; otherwise parent fields are updated
    ''' first and then every binding of the edit controls writes to its data source.
    ''' </summary>
    Private Sub PushBinding()
        If _inChange > 0 Then Exit Sub
        PushDefaultValues()
        Dim b As Binding
        If _box IsNot Nothing Then
            For Each b In _box.DataBindings
                b.WriteValue()
            Next
        End If
        If _ext IsNot Nothing Then
            For Each b In _ext.DataBindings
                b.WriteValue()
            Next
        End If

        If _addressObj IsNot Nothing Then
            For Each b In _addressObj.DataBindings
                b.WriteValue()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs on Validated, not TextChanged. Slot 1 phones write the extension to Contact.PhoneExt
    ''' directly, whether or not this slot is the default.
    ''' </summary>
    Private Sub _ext_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ext.Validated
        SelectedCoord.Ext = _ext.Text

        Select Case typeID
            Case Coords.ContactPhoneTypeID
                Select Case idx
                    Case 1
                        With DirectCast(Coords.ParentObj, Contact)
                            .PhoneExt = _ext.Text
                        End With
                End Select
        End Select

        PushDefaultValues()
    End Sub
    Private Sub _box_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _box.Validated
        If SelectedCoord IsNot Nothing Then SelectedCoord.Coord = _box.Text
        UpdateDefault()
    End Sub
    ''' <summary>
    ''' The address change is stored on the selected coordinate before listeners get AddressChanged.
    ''' </summary>
    Private Sub _addressObj_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _addressObj.Validated
        Dim cx = SelectedCoord
        If cx IsNot Nothing Then SelectedCoord.DefaultAddress = Address
        UpdateDefault()
        RaiseEvent AddressChanged(Me, EventArgs.Empty)
    End Sub

    Public Event AddressChanged As EventHandler

    ''' <summary>
    ''' When the selected coordinate is the only filtered-type coordinate with a value, the checkbox
    ''' is ticked so it becomes the default. Its CheckedChanged handler moves the Idx only when
    ''' _inChange is zero.
    ''' </summary>
    Private Sub UpdateDefault()
        If SelectedCoord Is Nothing OrElse String.IsNullOrEmpty(SelectedCoord.Coord) Then Exit Sub
        Dim hasOther As Boolean = False
        For Each cx In Coords
            If cx.CoordTypeID <> SelectedCoord.CoordTypeID AndAlso coordTypes.Any(Function(x) x.ID = cx.CoordTypeID) AndAlso Not String.IsNullOrEmpty(cx.Coord) Then
                hasOther = True
                Exit For
            End If
        Next
        If Not hasOther AndAlso _chk IsNot Nothing Then _chk.Checked = True
        PushDefaultValues()
    End Sub
    ''' <summary>
    ''' Clicking the link swaps it for the combo and focuses it.
    ''' </summary>
    Private Sub _lnk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _lnk.Click
        _cmb.Visible = True
        _cmb.Focus()
        _lnk.Visible = False
    End Sub
    Private Sub _lnk_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles _lnk.HandleCreated

    End Sub
    Private Sub _lnk_TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _lnk.TabStopChanged

    End Sub
    ''' <summary>
    ''' Each time the link reappears it shows the chosen type's name, else the label text, else
    ''' "(select)".
    ''' </summary>
    Private Sub _lnk_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _lnk.VisibleChanged
        If _lnk.Visible Then
            If String.IsNullOrEmpty(_cmb.Text) Then
                If lbl Is Nothing Then

                    _lnk.Text = "(select)"
                Else
                    _lnk.Text = lbl.Text
                End If
            Else
                _lnk.Text = _cmb.Text
            End If
            _lnk.TabStop = False
        End If
    End Sub

    ''' <summary>
    ''' A slot with no checkbox is always treated as the default.
    ''' </summary>
    Private ReadOnly Property IsDefaultCoordSelected() As Boolean
        Get
            If _chk IsNot Nothing AndAlso Not _chk.Checked Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gives this slot's Idx to every filtered-type coordinate of the chosen type and resets to 0
    ''' any other one holding it. For example, with idx 1, Phone at Idx 1 and Mobile at Idx 0,
    ''' choosing Mobile leaves Mobile at 1 and Phone at 0.
    ''' </summary>
    Private Sub SetDefaultCoord()
        Dim dvid As Guid
        If IsDefaultCoordSelected AndAlso SelectedCoord IsNot Nothing Then
            dvid = SelectedCoord.CoordTypeID
        Else
            dvid = defContactTypeID
        End If

        For Each cx In Coords
            If coordTypes.Any(Function(x) x.ID = cx.CoordTypeID) Then
                If cx.CoordTypeID = dvid Then
                    cx.Idx = idx
                ElseIf cx.Idx = idx Then
                    cx.Idx = 0
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only user changes act; unticking leaves the Idx values as they are, and the push then exits
    ''' because the slot is no longer the default.
    ''' </summary>
    Private Sub _chk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _chk.CheckedChanged
        If _inChange = 0 Then
            If IsDefaultCoordSelected Then
                SetDefaultCoord()
            End If

            PushDefaultValues()
        End If
    End Sub
End Class
