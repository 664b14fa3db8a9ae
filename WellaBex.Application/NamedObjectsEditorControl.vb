Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' Dictionary editor page for one list of named objects (lead sources, statuses, time zones,
''' countries, states of a country, ...): the list of ObjectTypeID, optionally limited to one
''' SourceID (e.g. the states of the country chosen above). Add and edit use CreateItemForm with an
''' optional code box (ShowCodeLength) and permissions panel (AllowEditPermissions); every change
''' is saved at once.
''' </summary>
Public Class NamedObjectsEditorControl
    Inherits ItemsEditorControl

    Private _objectTypeID As ObjectTypeID
    Private _objectTypeCaption As String = "!Set ObjectTypeCaption property!"
    Private _sourceID As String
    Private _requireSourceID As Boolean
    Private _showCodeLength As Integer
    Private _allowEditPermissions As Boolean
    Private _hideColumnEnabled As Boolean
    Private _hideColumnOrder As Boolean
    Private _currentDataSource As NamedObjects

    <Browsable(False)>
    Public Property ObjectTypeID() As ObjectTypeID
        Get
            Return _objectTypeID
        End Get
        Set(ByVal value As ObjectTypeID)
            _objectTypeID = value
            If IsHandleCreated Then RefreshData()
        End Set
    End Property

    ''' <summary>What one item of the list is called; used in the add and edit dialogs.</summary>
    Public Property ObjectTypeCaption() As String
        Get
            Return _objectTypeCaption
        End Get
        Set(ByVal value As String)
            _objectTypeCaption = value
        End Set
    End Property

    ''' <summary>Limits the list to the items of one source (a country code for states).</summary>
    <DefaultValue(CStr(Nothing))>
    Public Property SourceID() As String
        Get
            Return _sourceID
        End Get
        Set(ByVal value As String)
            _sourceID = value
            If IsHandleCreated Then RefreshData()
        End Set
    End Property

    ''' <summary>When set, nothing is listed or added until SourceID is given.</summary>
    <DefaultValue(False)>
    Public Property RequireSourceID() As Boolean
        Get
            Return _requireSourceID
        End Get
        Set(ByVal value As Boolean)
            _requireSourceID = value
            If IsHandleCreated Then RefreshData()
        End Set
    End Property

    ''' <summary>Length of the item code asked for in the dialog; 0 asks for no code.</summary>
    <DefaultValue(0)>
    Public Property ShowCodeLength() As Integer
        Get
            Return _showCodeLength
        End Get
        Set(ByVal value As Integer)
            _showCodeLength = value
        End Set
    End Property

    ''' <summary>The dialog also edits who may use the item.</summary>
    <DefaultValue(False)>
    Public Property AllowEditPermissions() As Boolean
        Get
            Return _allowEditPermissions
        End Get
        Set(ByVal value As Boolean)
            _allowEditPermissions = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property HideColumnEnabled() As Boolean
        Get
            Return _hideColumnEnabled
        End Get
        Set(ByVal value As Boolean)
            _hideColumnEnabled = value
            ApplyColumnVisibility()
        End Set
    End Property

    <DefaultValue(False)>
    Public Property HideColumnOrder() As Boolean
        Get
            Return _hideColumnOrder
        End Get
        Set(ByVal value As Boolean)
            _hideColumnOrder = value
            ApplyColumnVisibility()
        End Set
    End Property

    ''' <summary>The list the grid shows now; Nothing before the first bind.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CurrentDataSource() As NamedObjects
        Get
            Return _currentDataSource
        End Get
    End Property

    Private ReadOnly Property CanBind() As Boolean
        Get
            Return Not DesignMode AndAlso Not _objectTypeID.IsEmpty AndAlso
                (Not _requireSourceID OrElse Not String.IsNullOrEmpty(_sourceID))
        End Get
    End Property

    ''' <summary>The items of ObjectTypeID (and SourceID when given), disabled ones included.</summary>
    Protected Overridable Function GetNamedObjects() As NamedObjects
        If String.IsNullOrEmpty(_sourceID) Then
            Return NamedObjects.GetNamedObjects(_objectTypeID, False)
        End If
        Return NamedObjects.GetNamedObjects(_objectTypeID, _sourceID, False)
    End Function

    ''' <summary>The list is read once the page is shown, with every property set by then.</summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        RefreshData()
    End Sub

    Public Overrides Sub RefreshData()
        If Not CanBind Then
            _currentDataSource = Nothing
            dgvItems.DataSource = Nothing
            Return
        End If
        _currentDataSource = GetNamedObjects()
        dgvItems.DataSource = _currentDataSource
        ApplyColumnVisibility()
    End Sub

    Private Sub ApplyColumnVisibility()
        Dim columns = dgvItems.RootTable.Columns
        Dim enabledColumn = columns("Enabled")
        If enabledColumn IsNot Nothing Then enabledColumn.Visible = Not _hideColumnEnabled
        Dim orderColumn = columns("Order")
        If orderColumn IsNot Nothing Then orderColumn.Visible = Not _hideColumnOrder
    End Sub

    Private Function CreateItemForm(ByVal item As NamedObject) As CreateItemForm
        Dim f As New CreateItemForm()
        f.ShowCodeLength = _showCodeLength
        ' Names must be unique in the list; the item being edited keeps its own name.
        f.NameValidator.Mode = FieldNameValidatorMode.Custom
        If _currentDataSource IsNot Nothing Then
            f.NameValidator.CustomNames = (From x As NamedObject In _currentDataSource
                                           Select New NameWithId(x.Name, x.ID)).ToArray()
        End If
        f.NameValidator.ValueId = item.ID
        If _allowEditPermissions Then
            f.InitPermissions(item.ID, _objectTypeID)
        End If
        f.ItemName = item.Name
        f.txtCode.Text = item.Code
        f.Description = item.Description
        f.IsEnabled = item.Enabled
        Return f
    End Function

    Private Shared Sub UpdateItem(ByVal f As CreateItemForm, ByVal item As NamedObject)
        item.Name = f.ItemName
        If f.ShowCodeLength > 0 Then
            item.Code = f.txtCode.Text
        End If
        item.Description = f.Description
        item.Enabled = f.IsEnabled
    End Sub

    Public Overrides Sub AddNew()
        If Not CanBind Then
            Return
        End If
        If _currentDataSource Is Nothing Then
            RefreshData()
        End If
        Dim item As NamedObject = _currentDataSource.CreateNew()
        item.SourceID = _sourceID
        item.Enabled = True
        item.Order = _currentDataSource.Count + 1
        Using f As CreateItemForm = CreateItemForm(item)
            f.Text = "New " & _objectTypeCaption
            If f.ShowDialog(Me) = DialogResult.OK Then
                UpdateItem(f, item)
                item.SaveObject()
                f.Save()
                GlobalCache.ClearCache()
                RefreshData()
            End If
        End Using
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Dim item As NamedObject = TryCast(obj, NamedObject)
        If item Is Nothing Then
            Return
        End If
        Using f As CreateItemForm = CreateItemForm(item)
            f.Text = "Edit " & _objectTypeCaption
            If f.ShowDialog(Me) = DialogResult.OK Then
                UpdateItem(f, item)
                item.SaveObject()
                f.Save()
                GlobalCache.ClearCache()
                RefreshData()
            End If
        End Using
    End Sub

    ''' <summary>A failed delete is shown; the grid is rebound either way.</summary>
    Public Overrides Sub Delete(ByVal obj As Object)
        Dim item As NamedObject = TryCast(obj, NamedObject)
        If item Is Nothing Then
            Return
        End If
        Try
            item.DeleteObject()
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        RefreshData()
    End Sub

End Class
