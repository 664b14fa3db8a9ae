' Manages activity types, which are named, ordered lookup entries that can be enabled or disabled
' and are stored through TActivityType, together with ActivityTypes, the collection that loads all
' of them. A fetch looks a type up by id first and then by name. EnsureActivityType builds on that
' fetch to return an existing type or to insert a minimal row and read it back. The Email and
' Meeting known types are ensured under fixed ids from TActivityType, and loading the collection
' adds Meeting at the top when it is missing. CanAddWhileImport keeps its flag as a numeric option
' in the global cache.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports Csla
Imports Csla.Validation
Imports Csla.Data
Imports System.Data.SqlClient

<Serializable()> _
Public Class ActivityType
    Inherits CslaBusinessBase(Of ActivityType)
    Implements IHasName, IOrderedEditableDetail, IHasAuditInfo

#Region " Constructors "

#Region "Criteria"

#Region "Fetch criteria"
    ''' <summary>
    ''' Holds an id, a name, or both. Either one may be empty or Nothing, and the fetch uses
    ''' whichever one finds a row.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ActivityTypeId As Guid
        Public Name As String
        Public Sub New(ByVal typeId As Guid, ByVal typeName As String)
            Me.ActivityTypeId = typeId
            Me.Name = typeName
        End Sub
    End Class
#End Region

#End Region

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Child built from the current reader row and marked old by FetchObject.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)

        Me.MarkAsChild()
        Me.FetchObject(reader)

    End Sub


    ''' <summary>
    ''' Shared by IsKnownType and GetKnownType so that both use the same Email name.
    ''' </summary>
    Private Const name_email As String = "Email"

    ''' <summary>
    ''' Uses the fixed Meeting id, so repeated calls find the same row instead of inserting again.
    ''' </summary>
    Public Shared Function CreateMeetingActivityType() As ActivityType
        Return EnsureActivityType(TActivityType.ActivityTypeMeetingID, "Meeting")
    End Function


#End Region

#Region " Factory Methods "
    Friend Shared Function GetActivityType(ByVal reader As SafeDataReader) As ActivityType
        Return New ActivityType(reader)
    End Function

    ''' <summary>
    ''' Returns a detached copy, so changes to it do not flow back into this object.
    ''' </summary>
    Public Function ToCommonData() As CNamedObject
        Dim r As New CNamedObject
        r.Id = Me.Id
        r.Name = Me.Name
        r.Description = Me.Description
        r.Enabled = Me.Enabled
        r.Order = Me.Order
        Return r
    End Function

    Public Overrides Function ToCommonObject() As Object
        Return ToCommonData()
    End Function

    ''' <summary>
    ''' An empty id returns Nothing without any database call.
    ''' </summary>
    Public Shared Function GetActivityType(ByVal activitytypeId As Guid) As ActivityType
        If activitytypeId.Equals(Guid.Empty) Then
            Return Nothing
        Else
            Return DataPortal.Fetch(Of ActivityType)(New Criteria(activitytypeId, Nothing))
        End If
    End Function

    Public Shared Sub DeleteActivityType(ByVal activitytypeId As Guid)
        If ActivityType.IsKnownType(activitytypeId) Then
            Throw New NotifyUserException(String.Format("Cannot delete a known activity type: {0}", activitytypeId))
        End If

        DataPortal.Delete(New Criteria(activitytypeId, Nothing))
    End Sub
#End Region

#Region " Data Access "

#Region "Fetch"
    ''' <summary>
    ''' Rules are checked before the id is set. A new object with an empty Name therefore already
    ''' fails StringRequired and stays invalid until it is named.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ValidationRules.CheckRules()
        _activityTypeId = Guid.NewGuid
    End Sub

    Private Overloads Sub DataPortal_Create(ByVal criteria As Criteria)

        _activityTypeId = criteria.ActivityTypeId
        _name = criteria.Name
        MarkAsChild()

    End Sub

    ''' <summary>
    ''' The id lookup runs first and the name lookup is the fallback. For example,
    ''' Criteria(Guid.Empty, "Call") skips the id query and fetches by name. When neither query
    ''' matches, the object keeps an empty id, which EnsureActivityType treats as not found.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim found As Boolean = False
        If criteria.ActivityTypeId <> Guid.Empty Then
            Using reader As New SafeExclusiveDataReader(TActivityType.SelectOne(criteria.ActivityTypeId))
                If reader.Read Then
                    FetchObject(reader)
                    ValidationRules.CheckRules()
                    found = True
                End If
            End Using
        End If

        If Not found AndAlso Not String.IsNullOrEmpty(criteria.Name) Then
            Using reader As New SafeExclusiveDataReader(TActivityType.SelectOne(criteria.Name))
                If reader.Read Then
                    FetchObject(reader)
                    ValidationRules.CheckRules()
                    found = True
                End If
            End Using
        End If

    End Sub

#Region "Audit info"

    Public ReadOnly Property CreationDate() As System.DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As System.DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private _creationDate As Date
    Private _lastEditDate As Date

    ''' <summary>
    ''' Order is read as Int16 and widened into the Integer field.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _activityTypeId = dr.GetGuid("ActivityTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub
#End Region


#End Region

#Region "Insert"
    ''' <summary>
    ''' The key is read back after the insert so the object matches the stored row.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim table As New TActivityType
        FillParameters(table)
        table.Insert(Me)
        _activityTypeId = table.ActivityTypeId
    End Sub
#End Region

#Region "Update"
    Protected Overrides Sub DataPortal_Update()
        Dim table As New TActivityType
        If IsDirty Then
            FillParameters(table)
            table.Update(Me)
        End If
    End Sub

#End Region


#Region "Delete"

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_activityTypeId, Nothing))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        TActivityType.Delete(criteria.ActivityTypeId, Settings.DelArgs(ObjectTypeID.ActivityTypeID))

    End Sub

    ''' <summary>
    ''' Items with pending edits or never saved are left alone. After a delete, MarkNew lets a later
    ''' save insert the row again.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal activityTypeList As ActivityTypes)


        If IsDirty Then Exit Sub

        If IsNew Then Exit Sub

        DataPortal_DeleteSelf()
        MarkNew()

    End Sub

#End Region

#Region "Helper Functions"
    Private Sub FillParameters(ByVal activitytypeTable As TActivityType)
        activitytypeTable.Name = _name
        activitytypeTable.Description = _description
        activitytypeTable.Order = _order
        activitytypeTable.Enabled = _enabled
        activitytypeTable.ActivityTypeId = _activityTypeId
    End Sub
#End Region


#End Region


#Region " Properties and Methods "


    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ActivityTypeId() As Guid
        Get
            Return _activityTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _activityTypeId
        End Get
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            If _name <> value Then
                _name = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Private explicit implementation of IHasName that simply forwards to Name.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return Name
        End Get
    End Property

    Private _description As String = String.Empty
    Public Property Description() As String Implements IOrderedEditableDetail.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                value = String.Empty
            End If
            If _description <> value Then
                _description = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _order As Integer = 0
    Public Property Order() As Integer Implements IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            If _order <> value Then
                _order = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _enabled As Boolean = True
    Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            If _enabled <> value Then
                _enabled = value
                PropertyHasChanged()
            End If
        End Set
    End Property

    Private _activityTypeId As Guid = Guid.Empty
    Protected Overrides Function GetIdValue() As Object
        Return _activityTypeId
    End Function

    Private Sub AddCustomRules()


    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()

        ' Name is required and at most 32 characters, and Description is at most 1024. For
        ' example, a 33-character name breaks the rule and blocks saving.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

    Public Overrides Function ToString() As String
        Return _name
    End Function

    Private Shared Function IsKnownType(ByVal id As Guid) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The Guid overload returns False for every id, so the name decides the result. "email" in any
    ''' casing gives True, while "Meeting" gives False.
    ''' </summary>
    Public Shared Function IsKnownType(ByVal type As ActivityType) As Boolean
        If (Not String.Equals(type.Name, name_email, StringComparison.CurrentCultureIgnoreCase)) AndAlso (Not ActivityType.IsKnownType(type.ActivityTypeId)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Any enum value other than Email or Meeting throws ArgumentException.
    ''' </summary>
    Public Shared Function GetKnownType(ByVal type As ActivityKnownType) As ActivityType
        Select Case type
            Case ActivityKnownType.Email
                Return EnsureActivityType(TActivityType.ActivityTypeEmailID, name_email)

            Case ActivityKnownType.Meeting
                Return CreateMeetingActivityType()

            Case Else
                Throw New ArgumentException()

        End Select
    End Function

    ''' <summary>
    ''' The empty id forces a lookup by name. A new Guid is generated only if no row matches.
    ''' </summary>
    Public Shared Function CreateActivityType(ByVal name As String) As ActivityType
        Return EnsureActivityType(Guid.Empty, name)
    End Function

    ''' <summary>
    ''' Only KeyNotFoundException from the fetch is swallowed; other errors propagate. If the caller
    ''' gave no id, a new id is made and the criteria is reset to that id alone, so the second fetch
    ''' finds the inserted row. Trace for EnsureActivityType(Guid.Empty, "Call") with no stored row:
    ''' the name lookup leaves the id empty, a new Guid g is made, Insert(g, "Call") runs, then the
    ''' fetch by g loads it. If Insert returns False, whatever the first fetch returned is passed
    ''' back.
    ''' </summary>
    Public Shared Function EnsureActivityType(ByVal activitytypeId As Guid, ByVal name As String) As ActivityType
        Dim criteria As New Criteria(activitytypeId, name)
        Dim item As ActivityType = Nothing
        Try
            item = DataPortal.Fetch(Of ActivityType)(criteria)
        Catch ex As KeyNotFoundException
        End Try

        'make sure that the activity type is really here 
        If item Is Nothing OrElse item.ActivityTypeId = Guid.Empty Then
            If activitytypeId = Guid.Empty Then
                activitytypeId = Guid.NewGuid
                criteria = New Criteria(activitytypeId, Nothing)
            End If

            If TActivityType.Insert(activitytypeId, name) Then
                item = DataPortal.Fetch(Of ActivityType)(criteria)
            End If
        End If

        Return item
    End Function

#End Region

End Class

#Region " Activity Types Read Only List (ActivityTypes) "

<Serializable()> _
Public Class ActivityTypes
    Inherits CslaBusinessCollectionBase(Of ActivityTypes, ActivityType)

#Region " option for allow to automatically add the activity type during the import "

    ''' <summary>
    ''' The option id is derived from the table name once per application domain.
    ''' </summary>
    Private Shared ReadOnly CANADD_WHILEIMPORT_PROPID As Guid = TOptionProperty.CanAddActivityTypeId(TActivityType.TABLE_NAME)

    ''' <summary>
    ''' When reading, a missing number counts as 1, so the option defaults to True, and any non-zero
    ''' value also means True. When writing, the flag is stored as a Float 1 or 0 and the global
    ''' cache is updated so later reads see the new value.
    ''' </summary>
    Public Shared Property CanAddWhileImport() As Boolean
        Get
            Dim option_item As COptionValue = GlobalCache.Instance.GetOption(CANADD_WHILEIMPORT_PROPID)
            Return option_item.ValueNumber.GetValueOrDefault(1) <> 0
        End Get
        Set(ByVal value As Boolean)
            Dim option_item_type = New TOption()
            option_item_type.ID = CANADD_WHILEIMPORT_PROPID
            option_item_type.ValueType = WellaBex.DAL.DatabaseFieldTypes.Float
            If value Then
                option_item_type.ValueNumber = 1
            Else
                option_item_type.ValueNumber = 0
            End If
            option_item_type.Update(Nothing)
            GlobalCache.Update(option_item_type)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Linear scan by id. GetItem below returns Nothing when no item matches.
    ''' </summary>
    Public Function Contains(ByVal id As Guid) As Boolean
        For Each item As ActivityType In Me
            If item.ActivityTypeId = id Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Function GetItem(ByVal id As Guid) As ActivityType
        For Each item As ActivityType In Me
            If item.ActivityTypeId = id Then
                Return item
            End If
        Next

        Return Nothing
    End Function

#Region "Factory Methods"

    Private Sub New()
    End Sub
    ''' <summary>
    ''' Empty marker class whose only role is to select the load-all DataPortal_Fetch.
    ''' </summary>
    <Serializable()> _
    Private Class FilterCriteria

    End Class
    Public Shared Function GetActivityTypes() As ActivityTypes
        Return DataPortal.Fetch(Of ActivityTypes)(New FilterCriteria)
    End Function

    ''' <summary>
    ''' Wraps an already sorted list as a child collection. The items are imported, not re-fetched.
    ''' </summary>
    Private Sub New(ByVal list As IList(Of ActivityType))
        MarkAsChild()
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Sorts a view with SortedBindingList and copies the result into a new collection, leaving
    ''' this collection's order unchanged. propertyName must name an ActivityType property.
    ''' </summary>
    Public Function GetSortedActivityTypes(ByVal propertyName As String, ByVal direction As ComponentModel.ListSortDirection) As ActivityTypes
        Dim list As New SortedBindingList(Of ActivityType)(Me)
        list.ApplySort(propertyName, direction)
        Return New ActivityTypes(list)
    End Function


#End Region

#Region "Data Access Portal"
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)

        Using p_reader As New SafeExclusiveDataReader(TActivityType.SelectAll())

            Fetch(p_reader)

        End Using

    End Sub
    ''' <summary>
    ''' StartFetch and EndFetch bracket the load. If no row has the Meeting id,
    ''' CreateMeetingActivityType finds or inserts that type, and it is placed first. Add is used
    ''' when the list is empty; otherwise it is inserted at index 0.
    ''' </summary>
    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()
        Do While reader.Read
            Me.Add(ActivityType.GetActivityType(reader))
        Loop

        ' post-fix the Meeting activity types if it does not exists 
        If FindItem(TActivityType.ActivityTypeMeetingID) Is Nothing Then
            If Me.Count = 0 Then
                Me.Add(ActivityType.CreateMeetingActivityType())
            Else
                Me.Insert(0, ActivityType.CreateMeetingActivityType())
            End If
        End If

        EndFetch()
    End Sub
#End Region

End Class

#End Region
