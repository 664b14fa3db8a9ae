Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports System.Collections.Generic
Imports DevExpress.XtraGrid.Columns

''' <remarks>
''' <para>This control deals with one permission, though multiple objects can be controlled -
''' an instance of <see cref="WellaBex.BusinessLayer.ObjectPermissions" /> can encapsulate a list of objects sharing the same permission ID.</para>
''' </remarks>
Public Class EditAccess
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Wraps a UserInfo object and adds Allow and Deny flags
    ''' </summary>
    Protected Class GridData
        Implements ComponentModel.INotifyPropertyChanged

        Private _info As BusinessLayer.UserInfo

        ''' <summary>
        ''' Underlying WellaBex.BusinessLayer.UserInfo instance
        ''' </summary>
        Public ReadOnly Property Info() As BusinessLayer.UserInfo
            Get
                Return _info
            End Get
        End Property

        Public Sub New(ByVal info As BusinessLayer.UserInfo)
            _info = info
        End Sub

        ''' <summary>
        ''' Gets the user's ID
        ''' </summary>
        Public ReadOnly Property ID() As Guid
            Get
                Return _info.UserId
            End Get
        End Property

        Public ReadOnly Property UserName() As String
            Get
                Return _info.UserName
            End Get
        End Property

        ''' <summary>
        ''' Gets a resolved ObjectPermissionMode value
        ''' </summary>
        Public ReadOnly Property ObjectPermissionMode() As ObjectPermissionMode
            Get
                ' Deny is checked first so the resolved mode matches the precedence in the Allow
                ' getter.
                If Deny Then Return CommonData.ObjectPermissionMode.Deny
                If Allow Then Return CommonData.ObjectPermissionMode.Allow
                Return CommonData.ObjectPermissionMode.NoAssignment
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the allow flag
        ''' </summary>
        Public Property Allow() As Boolean
            Get
                ' Deny wins: a row with both flags set reads as not allowed, though _allow keeps
                ' its value and returns if Deny is cleared.
                Return _allow AndAlso Not _deny
            End Get
            Set(ByVal value As Boolean)
                _allow = value
                OnPropChanged("Allow")
            End Set
        End Property

        Public ReadOnly Property FirstName() As String
            Get
                Return _info.FirstName
            End Get
        End Property

        Public ReadOnly Property LastName() As String
            Get
                Return _info.LastName
            End Get
        End Property

        ''' <summary>
        ''' Gets or sets the deny flag (always takes precedence over Allow)
        ''' </summary>
        Public Property Deny() As Boolean
            Get
                Return _deny
            End Get
            Set(ByVal value As Boolean)
                _deny = value
                OnPropChanged("Deny")
                ' Allow is raised too because its value depends on _deny; without it the grid
                ' would keep showing a stale Allow tick.
                OnPropChanged("Allow")
            End Set
        End Property

        Private _allow, _deny As Boolean

        Private Sub OnPropChanged(ByVal name As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

        Public Event PropertyChanged As PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
    End Class


#Region " wiring "

    Private _permissions As ObjectPermissions

    ''' <summary>
    ''' Reentry protection
    ''' </summary>
    Private _inRefresh As Boolean

    Private _showDeny As Boolean

    ''' <summary>
    ''' Gets or sets whether the Deny column is shown
    ''' </summary>
    <DefaultValue(False)> _
    Public Property ShowDenyColumn() As Boolean
        Get
            Return _showDeny
        End Get
        Set(ByVal value As Boolean)
            _showDeny = value
            ' This also controls how a False permission is loaded: it shows as Deny only while
            ' this column is visible.
            GridColumnDeny.Visible = value
        End Set
    End Property

    Private _showCustom As Boolean

    ''' <summary>
    ''' Gets or sets whether the "Use custom settings" checkbox is shown
    ''' </summary>
    <DefaultValue(False)> _
    Public Property ShowCustom() As Boolean
        Get
            Return _showCustom
        End Get
        Set(ByVal value As Boolean)
            _showCustom = value
            pnlShowCustom.Visible = value
        End Set
    End Property

    Private _defaultMode As EditAccessDefaultMode = EditAccessDefaultMode.NoDefault

    ''' <summary>
    ''' Gets or sets the assignment type used for records that have no permission assigned
    ''' </summary>
    <DefaultValue(GetType(EditAccessDefaultMode), "NoDefault")> _
    Public Property DefaultMode() As EditAccessDefaultMode
        Get
            Return _defaultMode
        End Get
        Set(ByVal value As EditAccessDefaultMode)
            _defaultMode = value
        End Set
    End Property

    Private _AlwaysHasCustomPermissions As Boolean

    ''' <summary>
    ''' When true, custom permissions are used regardless of the "Use custom settings" checkbox
    ''' </summary>
    <DefaultValue(False)> _
    Public Property AlwaysHasCustomPermissions() As Boolean
        Get
            Return _AlwaysHasCustomPermissions
        End Get
        Set(ByVal value As Boolean)
            _AlwaysHasCustomPermissions = value
        End Set
    End Property

    Private ReadOnly Property HasCustomPermissions() As Boolean
        Get
            ' AlwaysHasCustomPermissions overrides the checkbox, even when the checkbox is hidden
            ' or unchecked.
            Return AlwaysHasCustomPermissions OrElse chkUseCustom.Checked
        End Get
    End Property

    ''' <summary>
    ''' Collects all users and their permission flags into the given list
    ''' </summary>
    ''' <remarks>
    ''' This method does not apply any filtering.
    ''' </remarks>
    Private Sub CollectDefaultPermissions(ByVal data As IList(Of GridData))
        ' The full user list is loaded unfiltered. RefreshData narrows it afterwards.
        For Each info As UserInfo In GlobalCache.Instance.GetUserListFull
            Dim d As New GridData(info)
            Dim perm = _permissions.HasAccess(info.UserId)

            ' The default rule replaces stored values when the records have no permissions at all
            ' or custom settings are off.
            If Not _permissions.HasAnyPermissions OrElse Not HasCustomPermissions Then
                Select Case DefaultMode
                    Case EditAccessDefaultMode.NoDefault
                        'nop
                    Case EditAccessDefaultMode.AllowNone
                        perm = False
                    Case EditAccessDefaultMode.AllowAll
                        perm = True
                    Case Else
                        ' Any other default mode grants access only to the user ID held by
                        ' ConnectionManager; everyone else gets False.
                        perm = (info.UserId = ConnectionManager.UserId)
                End Select
            End If
            ' A result of Nothing leaves both flags False, which saves as NoAssignment.
            If perm.HasValue Then
                If perm.Value Then
                    d.Allow = True
                ElseIf ShowDenyColumn Then
                    d.Deny = True
                Else
                    d.Allow = False
                    d.Deny = False
                End If
            End If
            data.Add(d)
        Next
    End Sub

    Private _useCustomSettingsLabel As String

    ''' <summary>
    ''' Gets or sets the "Use custom settings" checkbox label
    ''' </summary>
    <DefaultValue("")> _
    Public Property UseCustomSettingsLabel() As String
        Get
            Return _useCustomSettingsLabel
        End Get
        Set(ByVal value As String)
            _useCustomSettingsLabel = value
            chkUseCustom.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Data sync
    ''' </summary>
    Public Sub RefreshData()
        ' Nothing can be shown before Init supplies the permissions.
        If _permissions Is Nothing Then Exit Sub
        ' Guards against the CheckedChanged handlers calling back in while the radio buttons are
        ' being set.
        If _inRefresh Then Exit Sub

        _inRefresh = True
        Dim allowFiltered As IEnumerable(Of GridData)
        If HasCustomPermissions Then
            ' With custom settings on, the list is built once and kept, so edits survive filter
            ' changes and reach Save. Otherwise a fresh list is built each time and discarded.
            If _allData Is Nothing Then
                _allData = New List(Of GridData)
                CollectDefaultPermissions(_allData)
            End If
            allowFiltered = _allData
        Else
            Dim all As New List(Of GridData)
            CollectDefaultPermissions(all)
            allowFiltered = all
        End If

        Select Case ResolveFilter()
            Case EditAccessFilter.Active
                allowFiltered = From x In allowFiltered
                                Where Not x.Info.IsInactive
            Case EditAccessFilter.MyOnly
                allowFiltered = From x In allowFiltered
                                Where UserInfo.ResolveUserIds(GlobalCache.Instance.GetUserListOwned) _
                                        .Contains(x.ID)
            ' This filter tests each row's flags at the moment the query is enumerated.
            Case EditAccessFilter.SelectedOnly
                allowFiltered = From x In allowFiltered
                                Where x.Allow OrElse x.Deny
        End Select

        ' Every filter returns the same GridData objects, so grid edits change the entries in
        ' _allData. The queries are deferred and run when the grid reads them.
        GridControl1.DataSource = allowFiltered
        _inRefresh = False

    End Sub

    ''' <summary>
    ''' Gets the actual filter being used to display data
    ''' </summary>
    ''' <remarks>
    '''   <para>If CurrentFilter is not Auto, the value of CurrentFilter is returned.</para>
    ''' 
    '''   <para>If CurrentFilter is Auto, the ViewInactiveUsers setting is read and evaluated:
    ''' if it is true, EditAccessFilter.All is returned, otherwise EditAccessFilter.Active is returned.</para>
    ''' </remarks>
    Public Function ResolveFilter() As EditAccessFilter
        Dim filter = CurrentFilter
        If filter = EditAccessFilter.Auto Then
            If My.Settings.ViewInactiveUsers Then
                filter = EditAccessFilter.All
            Else
                filter = EditAccessFilter.Active
            End If
        End If
        Return filter
    End Function

    Private _currentFilter As EditAccessFilter

    ''' <summary>
    ''' Gets or sets the current filter used to display data.
    ''' </summary>
    ''' <remarks>
    ''' <para>Setting this value adjusts the radio buttons and refreshes the grid.</para>
    ''' </remarks>
    <DefaultValue(GetType(EditAccessFilter), "Auto")> _
    Public Property CurrentFilter() As EditAccessFilter
        Get
            ' In design mode the radio buttons are not consulted. The stored value is what the
            ' designer serializes.
            If DesignMode Then Return _currentFilter
            If rbShowActive.Checked Then Return EditAccessFilter.Active
            If rbShowAll.Checked Then Return EditAccessFilter.All
            If rbShowSelected.Checked Then Return EditAccessFilter.SelectedOnly
            If rbSupervised.Checked Then Return EditAccessFilter.MyOnly
            ' No radio button checked means Auto, which ResolveFilter turns into All or Active.
            Return EditAccessFilter.Auto
        End Get
        Set(ByVal value As EditAccessFilter)
            If DesignMode Then
                _currentFilter = value
                Exit Property
            End If

            ' Each radio assignment raises CheckedChanged. The flag stops those events from
            ' refreshing, so the grid refreshes only once, below.
            _inRefresh = True
            Try
                rbShowActive.Checked = (value = EditAccessFilter.Active)
                rbShowAll.Checked = (value = EditAccessFilter.All)
                rbSupervised.Checked = (value = EditAccessFilter.MyOnly)
                rbShowSelected.Checked = (value = EditAccessFilter.SelectedOnly)
            Catch
            End Try
            _inRefresh = False
            RefreshData()
        End Set
    End Property

    Private _showFilters As Boolean = False

    ''' <summary>
    ''' Gets or sets whether filters are shown.
    ''' </summary>
    <DefaultValue(False)> _
    Public Property ShowFilters() As Boolean
        Get
            Return _showFilters
        End Get
        Set(ByVal value As Boolean)
            _showFilters = value
            ' Before the handle exists, OnHandleCreated applies the stored value instead.
            If IsHandleCreated Then
                UpdatePanelFilters()
            End If
        End Set
    End Property

    Private Sub UpdatePanelFilters()
        PanelFilters.Visible = _showFilters
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        UpdatePanelFilters()
    End Sub

    ''' <summary>
    ''' Saves the datasource to the database
    ''' </summary>
    Public Sub Save()
        ' _allData is only built while custom settings are on. If it was never built, nothing is
        ' written.
        If _allData IsNot Nothing Then
            For Each x In _allData
                Dim mode = x.ObjectPermissionMode
                ' With custom settings off, every user is saved as NoAssignment whatever the grid
                ' shows.
                If Not HasCustomPermissions Then mode = ObjectPermissionMode.NoAssignment
                _permissions.UpdateAccess(Nothing, x.ID, mode)
            Next
        End If
    End Sub

    Private _allData As List(Of GridData)

    Public Sub Init(ByVal objectID As Guid, ByVal permissionID As ObjectTypeID, _
            Optional ByVal setDef As Boolean? = Nothing)
        Init(ObjectPermissions.ReadForObject(objectID, permissionID, setDef))
    End Sub

    Public Sub Init(ByVal permissions As ObjectPermissions)
        _permissions = permissions
        _allData = Nothing

        ' Changing the checkbox raises CheckedChanged, which enables or disables the grid and
        ' refreshes. The call below refreshes again in case the value did not change.
        chkUseCustom.Checked = _permissions.HasAnyPermissions
        RefreshData()
    End Sub

    Private Sub rbShowAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbShowAll.CheckedChanged, rbShowSelected.CheckedChanged, rbSupervised.CheckedChanged, rbShowActive.CheckedChanged
        RefreshData()
    End Sub

    Private Sub chkUseCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseCustom.CheckedChanged
        ' The grid is locked while the default rule applies, because edits there would not be
        ' saved as custom values.
        GridControl1.Enabled = HasCustomPermissions
        RefreshData()
    End Sub


#End Region

End Class
