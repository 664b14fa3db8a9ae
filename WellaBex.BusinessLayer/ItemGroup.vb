' Represents one node in a tree of item groups as an editable CSLA object: a named group with a
' parent id, child groups and items loaded lazily, and audit dates. Once loaded, the child
' collections count toward IsValid and IsDirty. Saving the group through insert or update then
' saves them through UpdateChildren. A group is fetched by id through the data portal or built
' from a reader row as a child. Its name is required and limited to 256 characters.
Imports Csla

<Serializable()> _
Public Class ItemGroup
    Inherits CslaBusinessBase(Of ItemGroup)
    Implements CommonData.IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' A new group gets a fresh Guid at once, so SetParent can hand that id to children before the
    ''' group is saved. An insert replaces it with the id the table object reports.
    ''' </summary>
    Private _itemGroupId As System.Guid = Guid.NewGuid

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _itemGroupId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ItemGroupId() As System.Guid
        Get
            Return _itemGroupId
        End Get
    End Property

    ''' <summary>
    ''' Starts as Guid.Empty until a parent is assigned or a row is loaded.
    ''' </summary>
    Private _parentGroupId As System.Guid = Guid.Empty

    Public Property ParentGroupId() As System.Guid
        Get
            Return _parentGroupId
        End Get
        Set(ByVal value As System.Guid)

            ' Changing only the parent marks the group dirty, so the new parent is saved.
            If _parentGroupId <> value Then
                _parentGroupId = value
                PropertyHasChanged("ParentGroupId")
            End If

        End Set
    End Property


    Private _group As String = String.Empty
    Private _creationDate As Date
    Private _lastEditDate As Date

    Public Property [Group]() As String
        Get
            Return _group
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so a missing name is reported by the
            ' StringRequired rule rather than by a null reference.
            If Value Is Nothing Then Value = String.Empty
            If _group <> Value Then
                _group = Value
                PropertyHasChanged("Group")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Child groups and child items are loaded by this group's id on first access. While they are
    ''' Nothing they are skipped by validation, dirty checks and UpdateChildren.
    ''' </summary>
    Private _childGroups As ItemGroups = Nothing
    Public ReadOnly Property ChildGroups() As ItemGroups
        Get
            If _childGroups Is Nothing Then
                _childGroups = ItemGroups.GetItemGroupsChild(_itemGroupId)
            End If
            Return _childGroups
        End Get
    End Property

    Private _childItems As Items = Nothing
    Public ReadOnly Property ChildItems() As Items
        Get
            If _childItems Is Nothing Then
                _childItems = Items.GetGroupItems(_itemGroupId)
            End If
            Return _childItems
        End Get
    End Property

    ''' <summary>
    ''' A group is valid only if its own rules pass and each child collection already loaded is
    ''' valid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then
                Return False
            End If

            If _childGroups IsNot Nothing AndAlso Not _childGroups.IsValid Then
                Return False
            End If

            If _childItems IsNot Nothing AndAlso Not _childItems.IsValid Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then
                Return True
            End If

            If _childGroups IsNot Nothing AndAlso _childGroups.IsDirty Then
                Return True
            End If

            If _childItems IsNot Nothing AndAlso _childItems.IsDirty Then
                Return True
            End If

            Return False
        End Get
    End Property


    Protected Overrides Function GetIdValue() As Object
        Return _itemGroupId
    End Function


#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

        ' other validation rules
    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ' Group must be non-empty and at most 256 characters long. For example, a 300-character
        ' name makes the group invalid.
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Group")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, _
            New Csla.Validation.CommonRules.MaxLengthRuleArgs("Group", 256))
    End Sub


    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    Public Shared Function NewItemGroup() As ItemGroup
        Return DataPortal.Create(Of ItemGroup)(Nothing)
    End Function

    Friend Shared Function GetItemGroup(ByVal reader As Csla.Data.SafeDataReader) As ItemGroup
        Return New ItemGroup(reader)
    End Function

    Public Shared Function GetItemGroup(ByVal decisionroleId As System.Guid) As ItemGroup
        ' Fetches a standalone group by its id through the data portal.
        Return DataPortal.Fetch(Of ItemGroup)(New Criteria(decisionroleId))
    End Function

#End Region

#Region " Data Access Methods "

    <Serializable()> _
    Private Class Criteria
        Public Sub New(ByVal decisionroleId As System.Guid)
            ItemGroupId = decisionroleId

        End Sub

        Public ItemGroupId As System.Guid
    End Class

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)

    End Sub


    ''' <summary>
    ''' Reads the single matching row, loads it and runs validation once on the stored values.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)


        Using reader As New SafeExclusiveDataReader(DataLayer.TItemGroups.SelectOne(criteria.ItemGroupId))
            reader.Read()
            FetchObject(reader)
            ValidationRules.CheckRules()
        End Using

    End Sub

    Public Shadows ReadOnly Property CreationDate As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public Shadows ReadOnly Property LastEditDate As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' The parent id comes from the ParentId column. MarkOld marks the loaded group as existing and
    ''' unchanged.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _itemGroupId = dr.GetGuid("ItemGroupId")
        _group = dr.GetString("Group")
        _parentGroupId = dr.GetGuid("ParentId")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim itemGroupTable As New DataLayer.TItemGroups
        FillParameters(itemGroupTable)

        ' The group's row is written before UpdateChildren runs, so the group exists when its
        ' children are saved.
        itemGroupTable.Insert(Me)
        ' float back the key values that are database-generated.
        _itemGroupId = itemGroupTable.ItemGroupId
        UpdateChildren()
    End Sub

    Friend Shadows Sub SetParent(ByVal itemGroup As ItemGroup)
        ' Goes through ParentGroupId, so it marks this group dirty when the parent changes.
        ParentGroupId = itemGroup.ItemGroupId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' Only the group's own field changes write its row. Changes limited to child collections
        ' go straight to UpdateChildren.
        If MyBase.IsDirty Then
            Dim itemGroupTable As New DataLayer.TItemGroups
            FillParameters(itemGroupTable)
            itemGroupTable.Update(Me)
        End If
        UpdateChildren()

    End Sub

    Private Sub UpdateChildren()
        ' Child groups receive this group as their owner, while child items are saved with
        ' SaveAllItems. Collections never loaded have nothing to save.
        If _childGroups IsNot Nothing Then
            _childGroups.Update(Me)
        End If
        If _childItems IsNot Nothing Then
            _childItems.SaveAllItems()
        End If

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_itemGroupId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        DataLayer.TItemGroups.Delete(criteria.ItemGroupId, Settings.DelArgs(CommonData.ObjectTypeID.ItemGroupId))
    End Sub

    Friend Shadows Sub DeleteSelf(ByVal itemGroups As ItemGroups)
        ' Both DeleteSelf overloads behave the same way. A new group has no stored row, so nothing
        ' is deleted. Otherwise the row is removed and MarkNew flags the group as unsaved, so a
        ' later save inserts it again.
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Friend Shadows Sub DeleteSelf(ByVal itemGroup As ItemGroup)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Only the name, id and parent id are sent to the table object; the audit dates are not.
    ''' </summary>
    Private Sub FillParameters(ByVal itemGroupTable As DataLayer.TItemGroups)
        With itemGroupTable
            .Group = _group
            .ItemGroupId = _itemGroupId
            .ParentId = _parentGroupId
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Lets code in the same assembly turn a group made by NewItemGroup into a child, because that
    ''' path's create handler does nothing.
    ''' </summary>
    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

#Region " ToString "

    Public Overrides Function ToString() As String
        ' Shows the group name, which is an empty string when no name is set.
        Return _group
    End Function

#End Region

End Class
