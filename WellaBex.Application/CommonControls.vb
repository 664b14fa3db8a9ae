' Supplies the application's specialised drop-down controls: user teams, terms, sale regions,
' named objects of a chosen type, arbitrary id/name values, half-hour times and users. The
' JanusComboBox subclasses only override GetAllItems to hand the base an IComboSource, taken from
' GlobalCache or built by ItemComboSource around a NameWithId array. The team, time and user boxes
' derive directly from the Janus UIComboBox and fill their own items. Each of those three keeps
' the last requested id or time in a private field, raises a change event from both its property
' setter and its selection-event handler, and skips loading data while UIUtils.IsDevStudio reports
' design mode.
Option Strict Off

Imports System.Data.DataTable
Imports System
Imports WellaBex.BusinessLayer

''' <summary>
''' Non-editable list of user teams headed by a "(none)" entry, exposing the chosen team as a Guid.
''' </summary>
Public Class TeamsComboBox
    Inherits Janus.Windows.EditControls.UIComboBox
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Last id assigned through SelectedUserTeamId. FillObjects reapplies it after loading, and the
    ''' setter compares against it to decide whether to raise SelectedTeamIdChanged.
    ''' </summary>
    Private _objId As Guid = Guid.Empty

    Public Sub New()
        MyBase.New()

        Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007

        Sorted = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The private FillObjects is called only here, so the list holds the teams as they were
        ' when the control was created.
        FillObjects()
    End Sub


    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    ''' <summary>
    ''' Hides the inherited DesignMode and relies only on UIUtils.IsDevStudio, so it does not depend
    ''' on the control being sited.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private Sub FillObjects()
        If DesignMode Then
            Return
        End If

        ' A failure while loading teams is swallowed, leaving whatever items had been added before
        ' the exception.
        Try
            Items.Clear()
            ' This entry carries Guid.Empty, so the default _objId, and any caller clearing the
            ' team, has an item to match.
            Items.Add(New NameWithId("(none)", Guid.Empty))

            Dim list As UserTeams = UserTeams.GetUserTeams()
            For Each item As UserTeam In list
                Items.Add(New NameWithId(item))
            Next
            ' Reapplies the remembered id. Because _objId is unchanged here, the setter itself
            ' raises no event.
            SelectedUserTeamId = _objId
        Catch
        End Try
    End Sub

    Public Event SelectedTeamIdChanged As EventHandler

    Private Sub OnSelectedTeamIdChanged()
        RaiseEvent SelectedTeamIdChanged(Me, EventArgs.Empty)
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedUserTeamId() As Guid
        Get
            If Me.SelectedItem IsNot Nothing Then
                ' Assumes each item's DataRow is the NameWithId it was added with.
                Return DirectCast(Me.SelectedItem.DataRow, NameWithId).Id
            Else
                Return Guid.Empty
            End If
        End Get
        Set(ByVal value As Guid)
            ' Change is judged against the stored id, not the current selection. Reassigning the
            ' same id raises nothing, even if the user picked another entry in between.
            Dim changed As Boolean = _objId <> value
            _objId = value

            ' Linear scan for the first item whose id matches. idx stays 0 when none matches, so
            ' an unknown id selects the item at index 0 while _objId keeps the unknown id.
            Dim idx = 0, i As Integer = 0
            For Each item As Janus.Windows.EditControls.UIComboBoxItem In Items
                Dim b As NameWithId = CType(item.DataRow, NameWithId)
                If b.Id = _objId Then
                    idx = i
                    Exit For
                End If
                i = i + 1
            Next
            SelectedIndex = idx

            If changed = True Then OnSelectedTeamIdChanged()
        End Set
    End Property

    ''' <summary>
    ''' Forwards selection changes, including ones made by the user, as SelectedTeamIdChanged. The
    ''' setter raises the same event separately when the stored id changes.
    ''' </summary>
    Private Sub TeamsComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedValueChanged
        If SelectedValue IsNot Nothing Then
            OnSelectedTeamIdChanged()
        End If
    End Sub
End Class 'TeamsComboBox

''' <summary>
''' Non-editable list of terms whose source is read from GlobalCache's terms collection each time
''' the base asks for items.
''' </summary>
Public Class TermsComboBox
    Inherits JanusComboBox

    Public Sub New()
        MyBase.New()

        ' Matches the DefaultValue attribute on the redeclared property, so the designer does not
        ' serialise the False value.
        AllowNotInList = False
    End Sub

    ''' <summary>
    ''' Redeclared with Overloads only to attach a DefaultValue of False; storage stays in the base
    ''' class.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Overloads Property AllowNotInList() As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowNotInList = Value
        End Set
    End Property


    Protected Overrides Function GetAllItems() As IComboSource
        Return WellaBex.BusinessLayer.GlobalCache.Instance.GetTerms().ComboSource
    End Function
End Class

Public Class SaleRegionsComboBox
    Inherits JanusComboBox

    ''' <summary>
    ''' Built on the first GetAllItems call, so GetSaleRegions is called at most once per control
    ''' instance.
    ''' </summary>
    Private _source As ItemComboSource

    Public Sub New()
        MyBase.New()

        AllowNotInList = False
    End Sub

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Overloads Property AllowNotInList() As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowNotInList = Value
        End Set
    End Property

    Protected Overrides Function GetAllItems() As IComboSource
        If _source Is Nothing Then
            _source = New ItemComboSource With {.Items = WellaBex.BusinessLayer.GlobalCache.Instance.GetSaleRegions()}
        End If
        Return _source
    End Function
End Class

Public Class NamedObjectsComboBox
    Inherits JanusComboBox

    ''' <summary>
    ''' Changing this value rebinds the list; Unknown yields no items.
    ''' </summary>
    Private _objectTypeID As WellaBex.CommonData.ObjectTypeID
    Private _IncludeDisabledObjects As Boolean

    Public Sub New()
        MyBase.New()

        AllowNotInList = False
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    Public Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return _objectTypeID
        End Get
        Set(ByVal value As WellaBex.CommonData.ObjectTypeID)
            ' Only a different type triggers Rebind(False), so assigning the current type again
            ' does not reload.
            If value <> _objectTypeID Then
                _objectTypeID = value
                Rebind(False)
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Overloads Property AllowNotInList() As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowNotInList = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing this triggers no Rebind, unlike ObjectTypeID. It takes effect the next time the
    ''' base calls GetAllItems, so setting it before ObjectTypeID makes the first load honour it.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Property IncludeDisabledObjects() As Boolean
        Get
            Return _IncludeDisabledObjects
        End Get
        Set(ByVal Value As Boolean)
            _IncludeDisabledObjects = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for Unknown; otherwise returns either every named object of the type or only
    ''' the enabled ones.
    ''' </summary>
    Protected Overrides Function GetAllItems() As IComboSource
        If ObjectTypeID = WellaBex.CommonData.ObjectTypeID.Unknown Then
            Return Nothing
        ElseIf IncludeDisabledObjects Then
            Return WellaBex.BusinessLayer.GlobalCache.Instance.GetNamedObjects(ObjectTypeID)
        Else
            Return WellaBex.BusinessLayer.GlobalCache.Instance.GetNamedObjectsEnabled(ObjectTypeID)
        End If
    End Function
End Class

Public Class NamedObjectsCheckedComboBox
    Inherits CheckedComboBox
    Private _objectTypeID As WellaBex.CommonData.ObjectTypeID

    ''' <summary>
    ''' Loads nothing at construction; FillTypes first runs when ObjectTypeID is set to a different
    ''' value.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fixed to "ID", and assignments are ignored, so neither the designer nor callers can bind the
    ''' value to another property.
    ''' </summary>
    Public Overrides Property ValueMember() As String
        Get
            Return "ID"
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Fixed to "Name" for display, ignoring assignments just like ValueMember.
    ''' </summary>
    Public Overrides Property DisplayMember() As String
        Get
            Return "Name"
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
      Public Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return _objectTypeID
        End Get
        Set(ByVal value As WellaBex.CommonData.ObjectTypeID)
            If value <> _objectTypeID Then
                _objectTypeID = value
                FillTypes()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Offers only enabled objects, ordered by AsSorted(True) and copied to an array; returns
    ''' Nothing for Unknown.
    ''' </summary>
    Protected Overrides Function GetDropDownDataSource() As System.Array
        If ObjectTypeID = WellaBex.CommonData.ObjectTypeID.Unknown Then
            Return Nothing
        Else
            Return WellaBex.BusinessLayer.GlobalCache.Instance.GetNamedObjectsEnabled(ObjectTypeID).AsSorted(True).ToArray()
        End If
    End Function
End Class

''' <summary>
''' Adapts a NameWithId array to IComboSource. Items is a public field assigned after construction,
''' and every lookup scans it linearly.
''' </summary>
Friend Class ItemComboSource
    Implements IComboSource

    Public Items As NameWithId()

    ''' <summary>
    ''' Reports the items as not presorted, even when ValueComboBox.Init supplies them already
    ''' ordered.
    ''' </summary>
    Private ReadOnly Property Presorted() As Boolean Implements IComboSource.Presorted
        Get
            Return False
        End Get
    End Property

    Public Function GetIdByText(ByVal text As String) As System.Guid Implements IComboSource.GetIdByText
        ' Case-insensitive, culture-invariant match on Name, where the first match wins among
        ' duplicates. For example, "abc" finds an item named "ABC"; no match returns Guid.Empty.
        Return Items.Where(Function(x) String.Equals(x.Name, text, StringComparison.InvariantCultureIgnoreCase)).Select(Function(x) x.Id).FirstOrDefault()
    End Function

    Public Function GetObjectItems() As System.Collections.Generic.IEnumerable(Of IHasId) Implements IComboSource.GetObjectItems
        ' Returns a lazy cast view over the same array rather than a new collection.
        Return Items.Cast(Of IHasId)()
    End Function

    Public Function GetTextById(ByVal id As System.Guid) As String Implements IComboSource.GetTextById
        ' Exact Guid comparison; an absent id returns Nothing.
        Return Items.Where(Function(x) x.Id = id).Select(Function(x) x.Name).FirstOrDefault()
    End Function

    Public Function GetTextItems() As System.Collections.Generic.IEnumerable(Of String) Implements IComboSource.GetTextItems
        ' A Nothing array yields an empty sequence here instead of a query over the array.
        If Items IsNot Nothing Then
            Return (From x As NameWithId In Items Select x.Name)
        Else
            Return New String() {}
        End If
    End Function

    Public Function GetById(ByVal id As System.Guid) As Object Implements IComboSource.GetById
        ' Returns the first matching item as Object, or the default of NameWithId when none
        ' matches.
        Return Items.FirstOrDefault(Function(x) x.Id = id)
    End Function
End Class

''' <summary>
''' List over a caller-supplied NameWithId array, set directly through Items or loaded from
''' GlobalCache by Init.
''' </summary>
Public Class ValueComboBox
    Inherits JanusComboBox

    Private _source As ItemComboSource

    Public Sub New()
        MyBase.New()

        AllowNotInList = False
    End Sub

    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
   Public Overloads Property AllowNotInList() As Boolean
        Get
            Return MyBase.AllowNotInList
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AllowNotInList = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Items() As NameWithId()
        Get
            ' Returns an empty array, not Nothing, before any assignment.
            Return If(_source Is Nothing, New NameWithId() {}, _source.Items)
        End Get
        Set(ByVal Value As NameWithId())
            ' Each assignment wraps the array in a fresh source, which GetAllItems returns, and
            ' then refills the control through the base FillObjects.
            _source = New ItemComboSource() With {.Items = Value}
            MyBase.FillObjects()
        End Set
    End Property

    ''' <summary>
    ''' Orders the type's named objects by Order, then by upper-cased Name for a case-insensitive
    ''' tiebreak. For example, (1, "beta"), (1, "Alpha"), (0, "gamma") come out gamma, Alpha, beta.
    ''' </summary>
    Public Sub Init(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal includeDisabled As Boolean)
        Dim objects = WellaBex.BusinessLayer.GlobalCache.Instance.GetNamedObjects(typeID).OrderBy(Function(x) x.Order).ThenBy(Function(x) x.Name.ToUpperInvariant()).AsEnumerable()
        ' When includeDisabled is True, this holds every object despite its name.
        Dim enabledOnly = If(includeDisabled, objects, objects.Where(Function(x) x.Enabled))
        Items = enabledOnly.Select(Function(x) New NameWithId(x.Name, x.ID)).ToArray()
    End Sub

    ''' <summary>
    ''' Nothing until Items or Init has been used.
    ''' </summary>
    Protected Overrides Function GetAllItems() As IComboSource
        Return _source
    End Function

End Class

''' <summary>
''' Editable time field offering 48 half-hour steps from midnight, which also accepts typed times
''' that are checked when the control is validated.
''' </summary>
Public Class TimeDropDown
    Inherits Janus.Windows.EditControls.UIComboBox

    ''' <summary>
    ''' Holds only the time of day. Setter and Validating compare against it so that the same time
    ''' does not raise ValueChanged again.
    ''' </summary>
    Private _value As TimeSpan

    Public Sub New()
        MyBase.New()

        Try
            Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDown
            Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
            Items.Clear()

            ' Uses the IsDevStudio-based DesignMode declared below, which gives a result even
            ' inside the constructor.
            If Not DesignMode Then
                ' i times 30 minutes covers 00:00 through 23:30. Each item's Value is today's date
                ' plus that offset, shown in the current culture's short time pattern; for
                ' example, i = 3 gives 01:30.
                For i As Integer = 0 To 47
                    Dim value = Date.Today.AddMinutes(i * 30)
                    Me.Items.Add(New Janus.Windows.EditControls.UIComboBoxItem(value.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern), value))
                Next
                SelectedIndex = 0
            End If
        Catch
        End Try
    End Sub

    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Event ValueChanged As EventHandler
    Private Sub OnValueChanged()
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Public Property Value() As Date
        Get
            ' Parses Text in the current culture; a time-only string such as "14:30" gives today's
            ' date at that time. Text that cannot be parsed returns Date.Now instead of throwing.
            If DesignMode Then Return Date.Now
            Try
                Return Date.Parse(Me.Text)

            Catch ex As Exception
                Return Date.Now
            End Try
        End Get
        Set(ByVal value As Date)
            If DesignMode Then Return
            ' Only the time of day is compared, so a Date on another day with the same time
            ' changes nothing.
            If _value = value.TimeOfDay Then Return

            _value = value.TimeOfDay

            'find correspondent item
            Dim firstValue As Date = Items(0).Value
            ' Builds the target from the first item's date plus the value's hour and minute,
            ' dropping seconds. For example, 09:30:45 maps to the 09:30 item, while 09:10 matches
            ' no item.
            Dim time = firstValue.AddHours(value.Hour).AddMinutes(value.Minute)

            For i As Integer = 0 To Me.Items.Count - 1
                Dim item = Items(i)
                If CType(item.Value, Date) = time Then
                    Me.SelectedItem = item
                    OnValueChanged()
                    Return
                End If
            Next

            ' With no half-hour item matching, the time is shown as free text, and ValueChanged is
            ' still raised.
            Text = value.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern)
            OnValueChanged()
        End Set
    End Property

    Private Sub TimeDropDown_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged
        ' Syncs _value from the chosen item and raises ValueChanged without comparing against the
        ' previous time.
        If Me.SelectedItem IsNot Nothing Then _value = CType(Me.SelectedItem.Value, Date).TimeOfDay
        OnValueChanged()
    End Sub

    ''' <summary>
    ''' Runs when the control is validated, typically as focus leaves. Unparseable text shows a
    ''' message and cancels, so focus stays here.
    ''' </summary>
    Private Sub TimeDropDown_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating
        Try
            Dim newValue = Date.Parse(Me.Text)
            If _value = newValue.TimeOfDay Then Return

            ' Me.Value parses the same Text again, so this stores newValue's time of day before
            ' the text is reformatted to the short pattern.
            _value = Me.Value.TimeOfDay
            Me.Text = newValue.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern)
            OnValueChanged()
        Catch ex As Exception
            WellaBexApp.Show(Me.ParentForm, "Please input correct time value.", WellaBexApp.MessageCaption)
            e.Cancel = True
        End Try
    End Sub
End Class 'TimeDropDown


''' <summary>
''' Editable user picker built from GlobalCache's full user list. The list is filtered by
''' ShowUsersMode and the ViewInactiveUsers setting, optionally headed by "All users" and no-change
''' entries, and starts on the user id from Settings.
''' </summary>
Public Class UsersComboBox
    Inherits Janus.Windows.EditControls.UIComboBox
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Set only after a fill completes. Option setters refill only when this is True, so a failed
    ''' initial load leaves later option changes without a refill.
    ''' </summary>
    Private objectsFilled As Boolean

    Private _mode As ShowUsersMode
    Private _showIncludeAllSelector As Boolean
    Private _showNoChange As Boolean

    Private _objId As Guid = Guid.Empty

    Public Sub New()
        MyBase.New()

        Me.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDown
        Me.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Errors from the initial load are swallowed, so construction still finishes and the
        ' stored user id is applied.
        Try
            FillObjects()
        Catch
        End Try

        ' Stored before the setter runs, so the setter sees no change and raises no
        ' SelectedUserIdChanged during construction.
        _objId = WellaBex.BusinessLayer.Settings.UserId
        SelectedUserId = _objId
    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Protected Friend Overridable Sub FillObjects()
        If DesignMode Then
            Return
        End If

        ' Unbinds the old list before the new one is built and bound.
        Me.DataSource = Nothing

        Dim userList As UserList = WellaBex.BusinessLayer.GlobalCache.Instance.GetUserListFull()
        Dim displayList As List(Of UserInfo)

        Dim users = userList.AsEnumerable()

        ' ShowUsersMode is tested as flags. Unless Everyone is included, only ids returned by
        ' GetAvailableUsers are kept; a Nothing result skips this filter and keeps everyone.
        If Not (_mode And ShowUsersMode.Everyone) = ShowUsersMode.Everyone Then
            Dim availableUsers = WellaBex.BusinessLayer.ConnectionManager.GetAvailableUsers()
            If availableUsers IsNot Nothing Then
                users = users.Where(Function(x) availableUsers.Contains(x.UserId))
            End If
        End If

        ' Inactive users are dropped only when the ViewInactiveUsers setting is off and the mode
        ' lacks IncludeInactive.
        If Not My.Settings.ViewInactiveUsers AndAlso Not (_mode And ShowUsersMode.IncludeInactive) = ShowUsersMode.IncludeInactive Then
            users = users.Where(Function(x) Not x.IsInactive)
        End If

        ' Ordered by each UserInfo's ToString text.
        displayList = New List(Of UserInfo)(users.OrderBy(Function(x) x.ToString()))
        ' Hides itself when at most one user remains. The count is taken before any extra entries
        ' are inserted, so one real user plus added entries still stays hidden.
        Me.Visible = displayList.Count > 1

        ' "All users" carries Guid.Empty and is added only when more than one real user is listed.
        If _showIncludeAllSelector AndAlso displayList.Count > 1 Then
            Dim includeAll As New UserInfo("All users", Guid.Empty)
            If Not displayList.Any() Then
                displayList.Add(includeAll)
            Else
                displayList.Insert(0, includeAll)
            End If
        End If

        If _showNoChange Then
            ' Inserted after "All users", also at index 0, so with both options this entry sits
            ' above it.
            displayList.Insert(0, UserInfo.NO_USER_CHANGE)
        End If

        Me.DataSource = displayList

        ' Reselects the remembered id in the new list. If the id is gone, the selection is cleared
        ' but _objId is kept.
        SelectedUserId = _objId
        objectsFilled = True
    End Sub

    ''' <summary>
    ''' Like ShowNoChange and ShowIncludeAllSelector, refills only on an actual change and only
    ''' after the first fill.
    ''' </summary>
    Public Property ShowUsersMode() As ShowUsersMode
        Get
            Return _mode
        End Get
        Set(ByVal value As ShowUsersMode)
            If _mode <> value Then
                _mode = value

                If objectsFilled Then
                    FillObjects()
                End If
            End If
        End Set
    End Property

    Public Property ShowNoChange() As Boolean
        Get
            Return _showNoChange
        End Get
        Set(ByVal value As Boolean)
            If _showNoChange <> value Then
                _showNoChange = value

                If objectsFilled Then
                    FillObjects()
                End If
            End If
        End Set
    End Property

    Public Property ShowIncludeAllSelector() As Boolean
        Get
            Return _showIncludeAllSelector
        End Get
        Set(ByVal value As Boolean)
            If _showIncludeAllSelector <> value Then
                _showIncludeAllSelector = value

                If objectsFilled Then
                    FillObjects()
                End If
            End If
        End Set
    End Property

    Public Event SelectedUserIdChanged As EventHandler

    Private Sub OnSelectedUserIdChanged()
        RaiseEvent SelectedUserIdChanged(Me, EventArgs.Empty)
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.DefaultValue(GetType(Guid), "{00000000-0000-0000-0000-000000000000}")> _
    Public Property SelectedUserId() As Guid
        Get
            ' Falls back to _objId when nothing is selected, so an id with no row, such as a
            ' filtered-out user, is still reported.
            If Me.SelectedItem IsNot Nothing Then
                Return DirectCast(Me.SelectedItem.DataRow, UserInfo).UserId
            Else
                Return _objId
            End If
        End Get
        Set(ByVal value As Guid)
            Dim changed As Boolean = False
            If Not _objId.Equals(value) Then
                changed = True
            End If

            _objId = value

            ' found ends True only when no item matched, because a match sets it False.
            Dim idx As Integer = 0, found As Boolean = True
            For Each item As Janus.Windows.EditControls.UIComboBoxItem In Items
                Dim b As UserInfo = CType(item.DataRow, UserInfo)
                If b.UserId = _objId Then
                    ' Assigned only when different, so an already-selected row is not selected
                    ' again.
                    If SelectedIndex <> idx Then SelectedIndex = idx
                    found = False
                    Exit For
                End If
                idx = idx + 1
            Next

            If found Then
                SelectedItem = Nothing
            End If

            ' Raised only when the stored id changed, whether or not a matching row exists.
            If changed = True Then OnSelectedUserIdChanged()
        End Set
    End Property

    Private Sub UsersComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged

    End Sub

    Private Sub UsersComboBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedValueChanged
        ' A user selection with a value stores the picked id and raises SelectedUserIdChanged
        ' without checking whether it differs.
        If (SelectedValue IsNot Nothing) Then
            _objId = SelectedUserId
            OnSelectedUserIdChanged()
        End If
    End Sub

    Private Sub UsersComboBox_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Reapplies the stored id whenever visibility toggles, for example after FillObjects hides
        ' or shows the control.
        SelectedUserId = _objId
    End Sub
End Class
