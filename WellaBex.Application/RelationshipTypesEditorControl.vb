' Edits the relationship type names for one kind of object. Setting ObjectType maps it to an
' ObjectTypeID. OnLoad uses that id to fetch a RelationshipTypes collection and binds the grid's
' first column to Name. AddNew, Edit and Delete change only the in-memory collection and rebind.
' Save writes the collection with SaveObject, and Cancel refetches it, discarding unsaved changes.
' One of the two properties must be set before load.
Imports WellaBex.BusinessLayer

Public Class RelationshipTypesEditorControl
    Inherits SimpleItemsEditorControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stays Nothing unless OnLoad ran with a non-empty id, and every edit operation depends on it.
    ''' </summary>
    Private _ds As RelationshipTypes


    Private _objectType As ObjectType
    ''' <summary>
    ''' Written by both properties, so whichever was set last decides what OnLoad fetches.
    ''' </summary>
    Private _objectTypeID As WellaBex.CommonData.ObjectTypeID

    <ComponentModel.DefaultValue(ObjectType.Unknown)> _
    Public Property ObjectType() As ObjectType
        Get
            Return _objectType
        End Get
        Set(ByVal value As ObjectType)
            _objectType = value
            ' Unknown leaves the current id as it was. Any other unmapped value throws
            ' NotSupportedException after _objectType has already been updated.
            Select Case _objectType
                Case WellaBex.BusinessLayer.ObjectType.Account
                    Me._objectTypeID = WellaBex.CommonData.ObjectTypeID.AccountID
                Case WellaBex.BusinessLayer.ObjectType.Contact
                    Me._objectTypeID = WellaBex.CommonData.ObjectTypeID.ContactID
                Case WellaBex.BusinessLayer.ObjectType.Opportunity
                    Me._objectTypeID = WellaBex.CommonData.ObjectTypeID.OpportunityID
                Case WellaBex.BusinessLayer.ObjectType.Task
                    Me._objectTypeID = WellaBex.CommonData.ObjectTypeID.TaskID
                Case WellaBex.BusinessLayer.ObjectType.Activity
                    Me._objectTypeID = WellaBex.CommonData.ObjectTypeID.ActivityID
                Case WellaBex.BusinessLayer.ObjectType.Unknown
                    ' do nothing
                Case Else
                    Throw New NotSupportedException
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The designer default is the empty Guid, the value that makes OnLoad skip loading.
    ''' </summary>
    <ComponentModel.DefaultValue(GetType(Guid), "00000000-0000-0000-0000-000000000000")> _
    Public Property ObjectTypeID() As Guid
        Get
            Return Me._objectTypeID
        End Get
        Set(ByVal value As Guid)
            Me._objectTypeID = value
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' With an empty id, nothing is fetched and the grid stays unbound.
        If Me._objectTypeID <> Guid.Empty Then
            _ds = New RelationshipTypes(_objectTypeID)
            _ds.FetchFromDatabase()
            dgvItems.RootTable.Columns(0).DataMember = "Name"
            dgvItems.DataSource = _ds
        End If
    End Sub

    Private Sub Rebind(ByVal withSave As Boolean)
        ' Clearing the source before reassigning it makes the grid rebind to the same collection
        ' instance.
        dgvItems.DataSource = Nothing
        dgvItems.DataSource = _ds
        Dim selectedColumnKey As String
        selectedColumnKey = dgvItems.RootTable.Columns(0).Key
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ' Removes the item only from the collection; the database changes when Save calls
            ' SaveObject.
            _ds.Remove(CType(obj, RelationshipType))
            Rebind(True)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    Private Function CreateSimpleItemForm() As CreateSimpleItemForm
        Dim form = New CreateSimpleItemForm()
        form.ItemCaption = "Relationship Type Name"
        form.NameValidator.Mode = FieldNameValidatorMode.Custom
        ' The validator gets the existing names paired with their ids. Edit also sets ValueId to
        ' the item being edited.
        form.NameValidator.CustomNames = (From x In _ds Select New NameWithId(x.Name, x.ID)).ToArray
        Return form
    End Function

    Public Overrides Sub AddNew()
        Using form = CreateSimpleItemForm()
            form.Text = "New Relationship Type"
            If form.ShowDialog = DialogResult.OK Then
                ' The item is added to the collection first and named afterwards; it reaches the
                ' database only through Save.
                Dim cont = _ds.AddNew
                cont.Name = form.ItemName
                Rebind(True)
            End If
        End Using
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using form = CreateSimpleItemForm()
            form.Text = "Edit Relationship Type"
            Dim cont = CType(obj, RelationshipType)
            form.ItemName = cont.Name
            form.NameValidator.ValueId = cont.ID
            If form.ShowDialog = DialogResult.OK Then
                cont.Name = form.ItemName
                Rebind(True)
            End If
        End Using
    End Sub

    Public Overrides Function Save() As Boolean
        ' Returns True whenever SaveObject returns; any exception it throws propagates to the
        ' caller.
        _ds.SaveObject()
        Return True
    End Function

    Public Overrides Sub Cancel()
        ' Reloading from the database discards additions, renames and removals made since the last
        ' save.
        _ds.FetchFromDatabase()
    End Sub

End Class
