' Wraps a Janus UIComboBox in a control that can switch to a plain label when read-only, and maps
' display texts to Guid ids from an IComboSource that derived combos supply through GetAllItems.
' The source is fetched once and cached; Rebind only marks the list stale, and FillObjects
' rebuilds the list when the control is entered, or at once when the rebind is forced or the
' control has focus. The selection is tracked as an id in lastSelectedID: SelectedId re-reads it
' from the combo through UpdateLastSelectedId, and SetID pushes an id back as text.
' SelectedIdChanged reports id changes, and validation can reject typed text that matches no item.
#Region "Imports"

Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports Janus.Windows.EditControls

#End Region

Public Class JanusComboBox : Inherits Control

#Region "Private Attributes"

    Dim lblName As Label
    Private WithEvents innerCombo As UIComboBox
    Private _readOnly As Boolean
    ''' <summary>
    ''' Set only by ShowLabelOnly; when present, the label shows the contact's name instead of the
    ''' text passed to SetLabelText.
    ''' </summary>
    Private _contactInfo As IContactData
    ''' <summary>
    ''' Once this is set, the ReadOnly setter ignores every assignment, so the control stays a
    ''' label.
    ''' </summary>
    Private _readOnlyLocked As Boolean
    ''' <summary>
    ''' These three mirror combo settings: UpdateCombo copies them onto a combo, and the getters
    ''' fall back to them while innerCombo is Nothing.
    ''' </summary>
    Private _comboStyle As ComboStyle = ComboStyle.Combo
    Private _sorted As Boolean = False

#End Region

#Region "Control Initialization"

    ''' <summary>
    ''' Docks the label if ReadOnly was set true before the control was created, otherwise the
    ''' combo. A label made later is docked by the ReadOnly setter.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        Me.TabStop = False

        CreateVisualControl()
    End Sub

    ''' <summary>
    ''' Makes the label permanent. ReadOnly is set before the lock because the setter exits once
    ''' _readOnlyLocked is true. With contactInfo Nothing, the label text is cleared.
    ''' </summary>
    Public Sub ShowLabelOnly(Optional ByVal contactInfo As IContactData = Nothing)
        Me.ReadOnly = True
        _readOnlyLocked = True
        _contactInfo = contactInfo
        SetLabelText(Nothing)
    End Sub

    ''' <summary>
    ''' The combo stays editable when the control is not locked and the id is either empty or known
    ''' to the source. Otherwise the caller's text is shown in the label and the id is kept as the
    ''' selection.
    ''' </summary>
    Public Sub UpdateReadOnly(ByVal id As Guid, ByVal text As String)
        If Not _readOnlyLocked AndAlso (id = Guid.Empty OrElse DataSource.GetById(id) IsNot Nothing) Then
            Me.ReadOnly = False
            Exit Sub
        End If

        ' Stored first because in label mode UpdateLastSelectedId skips the combo, so SelectedId
        ' returns this id as is.
        lastSelectedID = id
        Me.ReadOnly = True
        SetLabelText(text)
        FireSelectedIdChanged()
    End Sub

    <DefaultValue(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            If _readOnlyLocked Then Exit Property

            _readOnly = value
            If value Then
                If innerCombo IsNot Nothing Then innerCombo.Visible = False
                ' The label is made once and kept in components so it is disposed with the
                ' control. While ReadOnly is true, UseLabel is true, so FillObjects does not
                ' fill the combo and SelectedId does not read it.
                If lblName Is Nothing Then
                    lblName = New Label : lblName.AutoSize = False : lblName.TextAlign = ContentAlignment.MiddleLeft
                    lblName.Padding = New Padding(0, 1, 0, 0)
                    components.Add(lblName)
                    If Me.Created Then CreateVisualControl()
                End If
                lblName.Visible = True
            Else
                If innerCombo IsNot Nothing Then innerCombo.Visible = True
                ' Both statements after Then belong to the If. Rebind runs only when a label
                ' exists, since only then could fills have been skipped while read-only.
                If lblName IsNot Nothing Then lblName.Visible = False : Rebind()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds one child docked to fill: the label if it exists, else the combo. A control made
    ''' read-only before creation therefore does not add the combo here.
    ''' </summary>
    Private Sub CreateVisualControl()
        Dim c As Control
        If lblName IsNot Nothing Then
            c = lblName
        Else
            c = innerCombo
        End If

        c.Dock = DockStyle.Fill
        Me.Controls.Add(c)

        Try
            Dim form As MainForm = WellaBexApp.MainForm
            If form IsNot Nothing Then form.VisualStyleManager.AddControl(c, True)
        Catch ex As Exception

        End Try
    End Sub

    <DefaultValue(GetType(Janus.Windows.EditControls.ComboStyle), "Combo")> _
    Public Property ComboStyle() As Janus.Windows.EditControls.ComboStyle
        Get
            ' While innerCombo is Nothing the cached field is returned; the setter writes both,
            ' keeping them equal. Sorted and Text follow the same pattern.
            If innerCombo Is Nothing Then Return _comboStyle
            Return innerCombo.ComboStyle
        End Get
        Set(ByVal value As Janus.Windows.EditControls.ComboStyle)
            innerCombo.ComboStyle = value
            _comboStyle = value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property Sorted() As Boolean
        Get
            If innerCombo Is Nothing Then Return _sorted
            Return innerCombo.Sorted
        End Get
        Set(ByVal value As Boolean)
            innerCombo.Sorted = value
            _sorted = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        innerCombo = New Janus.Windows.EditControls.UIComboBox
        UpdateCombo(innerCombo)

        'Required by the Windows Form Designer
        InitializeComponent()

        ' Only marks the list stale: the control has no focus yet, so the first fill waits for
        ' OnEnter.
        If Not UIUtils.IsDevStudio Then
            Rebind()
        End If
    End Sub

    Private Sub UpdateCombo(ByVal combo As UIComboBox)
        combo.ComboStyle = _comboStyle
        combo.Sorted = _sorted
        combo.Text = _text
    End Sub

#End Region

#Region " Data Binding "

    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' The items the combo lists; each combo overrides it with its own list. A plain combo lists none.
    ''' </summary>
    Protected Overridable Function GetAllItems() As IComboSource
        Return New ItemComboSource With {.Items = New NameWithId() {}}
    End Function

    Private _dataSource As IComboSource

    Protected ReadOnly Property DataSource() As IComboSource
        Get
            ' In design mode GetAllItems is not called, so Nothing is returned unless a source was
            ' cached earlier; SetID and FillObjects exit on Nothing.
            If Not UIUtils.IsDesignMode(Me) Then
                If _dataSource Is Nothing Then _dataSource = GetAllItems()
            End If
            Return _dataSource
        End Get
    End Property

    Private needFillObjects As Boolean
    ''' <summary>
    ''' Without force, the rebuild happens now only if the control has focus. Example: Rebind() on
    ''' an unfocused combo just sets needFillObjects, and the items are refilled when the user
    ''' enters it. Rebind(True) also refetches the source.
    ''' </summary>
    Public Sub Rebind(Optional ByVal force As Boolean = False)
        needFillObjects = True
        If force Then
            _dataSource = Nothing
        End If
        If force OrElse Focused Then
            DispatchFillObjects()
        End If
    End Sub

    Private ReadOnly Property UseLabel() As Boolean
        Get
            Return lblName IsNot Nothing AndAlso _readOnly
        End Get
    End Property

    ''' <summary>
    ''' Includes an item which represents NullValueValue
    ''' </summary>
    <DefaultValue(False)> _
   Public Property NullValueAllowed() As Boolean

    <DefaultValue("(null)")> _
    Public Property NullValueText() As String = "(null)"


    ''' <summary>
    ''' Set this property if you need a value other than Guid.Empty to be regarded
    ''' as an empty Id by the combobox.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property NullValueValue() As Guid

    Public Sub SetAnyAllowed(ByVal useNonExistingGuid As Boolean)
        NullValueAllowed = True
        NullValueText = "(any)"

        If useNonExistingGuid Then
            NullValueValue = BizUtils.NonExistingGuid
        Else
            NullValueValue = Guid.Empty
        End If
    End Sub


    Protected Overridable ReadOnly Property NullValue() As NameWithId?
        Get
            If NullValueAllowed Then
                Dim item As New NameWithId
                item.Id = NullValueValue
                item.Name = NullValueText
                Return item
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Kept so UpdateLastSelectedId can recognise the null entry by reference rather than by text.
    ''' </summary>
    Dim nullItem As UIComboBoxItem
    Protected Overridable Sub FillObjects()
        If DesignMode Then Exit Sub
        ' Read before Items.Clear, which loses the selection the id is derived from. In label mode
        ' nothing is filled, but SetID still runs so the label follows the id.
        Dim oldId As Guid = SelectedId
        If UseLabel Then
            GoTo FillObjectsExit
        End If

        innerCombo.Items.Clear()

        Dim items As IComboSource = DataSource
        ' With no source the combo stays empty and the old id is not restored.
        If items Is Nothing Then Exit Sub

        ' Sorting is off while items are added and turned back on only for sources that are not
        ' Presorted. Example: Sorted True with a Presorted source leaves the combo unsorted, so
        ' Sorted then reads False.
        Dim wasSorted As Boolean = innerCombo.Sorted
        If wasSorted Then _
                innerCombo.Sorted = False

        Dim nv As NameWithId? = NullValue
        If nv IsNot Nothing Then
            nullItem = innerCombo.Items.Add(nv.Value.Name)
            nullItem.IndentLevel = 1
        Else
            nullItem = Nothing
        End If

        For Each name As String In items.GetTextItems()
            innerCombo.Items.Add(name)
        Next

        If wasSorted And items.Presorted = False Then _
            innerCombo.Sorted = True

' Restores the selection by id. If that id has no text now, SetID clears the selection and raises
' SelectedIdChanged.
FillObjectsExit:
        SetID(oldId)
    End Sub

    Private Sub ContactsComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles innerCombo.SelectedItemChanged
        ' When disabled, the cached id is not refreshed here, but the event is still raised, and
        ' reading SelectedId refreshes it anyway.
        If Me.Enabled Then
            UpdateLastSelectedId()
        End If
        FireSelectedIdChanged()
    End Sub

    Protected Friend ReadOnly Property Combo() As UIComboBox
        Get
            Return innerCombo
        End Get
    End Property

    Public Function GetItems() As IEnumerable(Of IHasId)
        Return DataSource.GetObjectItems()
    End Function

    Public Function IsNotInList() As Boolean
        ' An empty selection counts as not in the list unless some item has Guid.Empty as its id.
        Dim id As Guid = SelectedId

        For Each item As IHasId In Me.GetItems
            If item.Id = id Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' setId defaults to Guid.Empty. Example: the current id is X and no item has X, so SelectedId
    ''' becomes setId and True is returned. If the current id equals setId, False is returned
    ''' without a check.
    ''' </summary>
    Public Function ResetIfNotInList(Optional ByVal setId As Guid = Nothing) As Boolean
        Dim id As Guid = SelectedId
        If id <> setId AndAlso IsNotInList() Then
            SelectedId = setId
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return Not GetItems.Any()
        End Get
    End Property


    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedItem() As Object
        Get
            Dim id As Guid = SelectedId
            If id = Guid.Empty Then Return Nothing

            Return DataSource.GetById(id)
        End Get
    End Property

    Private _text As String = ""

    <DefaultValue(""), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property Text() As String
        Get
            If innerCombo Is Nothing Then Return _text
            Return innerCombo.Text
        End Get
        Set(ByVal value As String)
            If innerCombo IsNot Nothing Then _
                innerCombo.Text = value
            _text = value
        End Set
    End Property

    Public Sub PushDataBinding()
        For Each b As Binding In Me.DataBindings
            b.WriteValue()
        Next
    End Sub


    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <DefaultValue(GetType(Guid), "{00000000-0000-0000-0000-000000000000}")> _
    Public Property SelectedId() As Guid
        Get
            ' Each read refreshes the id from the combo, so the getter also updates lastSelectedID
            ' and lastSelectedItem.
            UpdateLastSelectedId()
            Return lastSelectedID
        End Get
        Set(ByVal value As Guid)
            If value <> SelectedId Then SetID(value)
        End Set
    End Property

    Dim lastSelectedItem As Object
    Dim lastSelectedID As Guid
    Private Sub UpdateLastSelectedId()
        If UseLabel Then Exit Sub
        If innerCombo Is Nothing Then Exit Sub

        ' No item selected: empty text clears the id, while typed text that matches no item keeps
        ' the previous id.
        If innerCombo.SelectedItem Is Nothing Then
            If String.IsNullOrEmpty(innerCombo.Text) Then
                lastSelectedID = Guid.Empty
                lastSelectedItem = Nothing
            Else
                'preserve existing lastSelectedID
            End If
            Exit Sub
        End If

        If NullValue IsNot Nothing AndAlso innerCombo.SelectedItem Is nullItem Then
            lastSelectedID = NullValue.Value.Id
        Else
            If lastSelectedItem IsNot innerCombo.SelectedItem Then

                lastSelectedItem = innerCombo.SelectedItem

                Dim val As Object = innerCombo.SelectedValue
                Dim text As String
                ' GetIdByText gets SelectedValue as a string, or the item's Text when
                ' SelectedValue is Nothing. Since ids come from display text, items sharing a text
                ' cannot be told apart.
                If val Is Nothing AndAlso innerCombo.SelectedItem IsNot Nothing Then
                    text = innerCombo.SelectedItem.Text
                Else
                    text = ""
                End If
                If String.IsNullOrEmpty(text) Then text = CStr(val)
                lastSelectedID = DataSource.GetIdByText(text)
            End If
        End If
    End Sub

    Protected Shared Function ResolveID(ByVal value As Object) As Guid?
        If TypeOf value Is Guid Then
            Return DirectCast(value, Guid)
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region " Overrides "

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)

        DispatchFillObjects()
    End Sub

    Private Sub DispatchFillObjects()
        If Not needFillObjects Then Exit Sub

        ' Cleared before filling, so a Rebind called during FillObjects marks the list stale again
        ' instead of being lost.
        needFillObjects = False
        FillObjects()
    End Sub

    ''' <summary>
    ''' Example: lastSelectedID is X and X has left the source. SetID(X) clears the combo, sets the
    ''' id to Empty and raises the event, although the requested id equals the old one.
    ''' </summary>
    Protected Sub SetID(ByVal value As Guid)
        Dim newId As Guid
        Dim ds As IComboSource = DataSource
        If ds Is Nothing Then Exit Sub

        Dim doFire As Boolean = False
        If Not lastSelectedID.Equals(value) Then
            doFire = True
        End If


        Dim text As String = ds.GetTextById(value)
        If Not String.IsNullOrEmpty(text) Then
            newId = value
            innerCombo.SelectedValue = text
            SetLabelText(text)
        Else
            newId = Guid.Empty
            innerCombo.SelectedIndex = -1
            innerCombo.SelectedValue = ""
            If Not lastSelectedID = Guid.Empty Then doFire = True
        End If

        lastSelectedItem = innerCombo.SelectedItem
        lastSelectedID = newId
        If doFire Then FireSelectedIdChanged()
    End Sub

    ''' <summary>
    ''' Only acts in label mode. Contact info set by ShowLabelOnly overrides newText with the text
    ''' ContactList.GetItemText builds from the contact's full name and company name.
    ''' </summary>
    Private Sub SetLabelText(ByVal newText As String)
        If UseLabel Then
            If _contactInfo IsNot Nothing Then
                lblName.Text = ContactList.GetItemText(_contactInfo.ContactName.GetFullName, _contactInfo.CompanyName)
            Else
                lblName.Text = newText
            End If
        End If
    End Sub

    Public Event SelectedIdChanged As EventHandler

    Protected Overridable Sub FireSelectedIdChanged()
        RaiseEvent SelectedIdChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#Region " Event Handlers "

    <DefaultValue(True)>
    Public Property AllowNotInList As Boolean = True

    Private cancelValidation As Boolean = False

    Private Sub innerCombo_Validated(sender As Object, e As EventArgs) Handles innerCombo.Validated
        If cancelValidation Then
            If lastSelectedID = Guid.Empty Then
                innerCombo.Text = ""
            Else
                SetID(lastSelectedID)
            End If
        End If
    End Sub

    Private Sub innerCombo_Validating(sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles innerCombo.Validating
        cancelValidation = False

        ' No check is made when typed text is allowed, when Janus reports the text as in the list,
        ' or when it is blank.
        If _allowNotInList OrElse Not innerCombo.NotInList OrElse String.IsNullOrWhiteSpace(innerCombo.Text) Then Exit Sub

        Dim isNotInList As Boolean
        ' The null text matches after trimming and ignoring case, so " (ANY) " passes when
        ' NullValueText is "(any)". Other text goes to GetIdByText untrimmed.
        If NullValueAllowed AndAlso String.Equals(NullValueText, innerCombo.Text.Trim(), StringComparison.InvariantCultureIgnoreCase) Then
            isNotInList = False
        Else
            Dim id As Guid = DataSource.GetIdByText(innerCombo.Text)
            isNotInList = id = Guid.Empty
        End If

        If Not isNotInList Then Exit Sub

        Dim msgResult As DialogResult = MessageBox.Show(Me, String.Format("'{0}' is not a valid option, do you want to correct input?", innerCombo.Text), WellaBexApp.MessageCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        ' OK cancels validation and keeps focus in the combo for correction. Cancel lets focus
        ' leave and sets cancelValidation, so Validated reverts the text to the last valid
        ' selection.
        If msgResult = DialogResult.OK Then
            e.Cancel = True
        Else
            cancelValidation = True
        End If
    End Sub

#End Region

End Class
