' Maps each row of the dbo.TaskListView database view to a LINQ to SQL entity that stands for
' either a task or an activity, with IsTask choosing which. The TaskId column carries the key for
' both kinds. GetBusinessObject, TaskID and ActivityID all branch on IsTask, so callers get the
' task-side or activity-side answer from the same row. Every settable mapped property follows one
' pattern: compare with the stored value, raise PropertyChanging, store, then raise
' PropertyChanged with the property's name, so change-tracking listeners are warned while the old
' value is still in place. The two category name columns have no setter, so within this class only
' the mapping's Storage fields write them.
Option Strict On

Imports WellaBex.Core
Imports WellaBex.IntegrationServices

#Region " Namespace WellaBex.BusinessLayer.Linq "

Namespace Linq

    ''' <summary>
    ''' The Table attribute binds the class to dbo.TaskListView. IHasBusinessObject and IHasId let
    ''' generic code reach the full business object and the key. ITaskSubObject and
    ''' IActivitySubObject each expose one parent id and report Guid.Empty for the other. The two
    ''' notification interfaces are how a LINQ to SQL DataContext learns of edits, so it does not
    ''' have to compare every field against a snapshot.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.Table(Name:="dbo.TaskListView")> _
    Public Class TaskListView
        Implements IHasBusinessObject, IHasId, ITaskSubObject, IActivitySubObject
        Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Key of the row whether it is a task or an activity. IHasId.Id, TaskID and ActivityID all
        ''' read it, and _IsTask decides which of the last two exposes it.
        ''' </summary>
        Private _TaskId As System.Guid
        Private _ActivityTypeId As System.Nullable(Of System.Guid)
        Private _Name As String
        Private _Notes As String
        ''' <summary>
        ''' Nullable DateTime fields hold Nothing when the view column is NULL. The setters compare
        ''' them with Equals, so two Nothing values count as equal and raise no events.
        ''' </summary>
        Private _StartDate As System.Nullable(Of System.DateTime)
        Private _DueDate As System.Nullable(Of System.DateTime)
        Private _CompleteDate As System.Nullable(Of System.DateTime)
        Private _ContactId As System.Nullable(Of System.Guid)
        Private _Status As String
        Private _AssignedToId As System.Nullable(Of System.Guid)
        Private _OwnerId As System.Nullable(Of System.Guid)
        Private _Priority As String
        Private _LastEditDate As System.Nullable(Of System.DateTime)
        Private _CreationDate As System.Nullable(Of System.DateTime)
        Private _EndDate As System.Nullable(Of System.DateTime)
        ''' <summary>
        ''' _CategoryId is an Integer while _CategoryId1 and _CategoryId2 are Guids. They map to
        ''' separate columns, and nothing in this class links or converts them.
        ''' </summary>
        Private _CategoryId As System.Nullable(Of Integer)
        Private _Location As String
        ''' <summary>
        ''' _AllDayEvent and _IsCalendar are nullable Integers mirroring Int columns, not Booleans.
        ''' Code testing them has to compare against a number and handle Nothing, because nothing
        ''' here converts them to True or False.
        ''' </summary>
        Private _AllDayEvent As System.Nullable(Of Integer)
        Private _IsCalendar As System.Nullable(Of Integer)
        Private _SourceObjectID As System.Nullable(Of System.Guid)
        Private _SourceObjectTypeID As System.Nullable(Of System.Guid)
        Private _TimeZoneID As System.Nullable(Of System.Guid)
        Private _CaseID As System.Nullable(Of System.Guid)
        Private _CategoryId1 As System.Nullable(Of System.Guid)
        Private _CategoryId2 As System.Nullable(Of System.Guid)
        Private _LeadID As System.Nullable(Of System.Guid)
        Private _LeadSourceID As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' This is the switch read by GetBusinessObject, ITaskSubObject_TaskID and
        ''' IActivitySubObject_ActivityID. As a Boolean it defaults to False, so an instance built
        ''' with New is treated as an activity until the column or the setter supplies True.
        ''' </summary>
        Private _IsTask As Boolean
        Private _ActivityTypeName As String
        Private _FirstName As String
        Private _LastName As String
        ''' <summary>
        ''' _FullName is a column of its own, not derived from _FirstName and _LastName. Changing
        ''' either name part leaves it as it was.
        ''' </summary>
        Private _FullName As String
        Private _ListName As String
        Private _AccountName As String
        Private _Phone As String
        Private _Mobile As String
        Private _Email As String
        Private _AccountId As System.Nullable(Of System.Guid)
        Private _MVOwnerID As System.Nullable(Of System.Guid)
        Private _MVOwnerName As String
        Private _AssignedToName As String
        Private _OwnerName As String
        Private _LeadSourceName As String
        ''' <summary>
        ''' _StartTime and _CompleteTime map to Time columns and are stored apart from _StartDate
        ''' and _CompleteDate. Nothing in this class combines a date with its time.
        ''' </summary>
        Private _StartTime As System.Nullable(Of System.TimeSpan)
        Private _CompleteTime As System.Nullable(Of System.TimeSpan)
        ''' <summary>
        ''' _PriorityId is a plain Integer, so it reads 0 when never set. It is kept separately from
        ''' the _Priority text, and the class does not keep the two in step.
        ''' </summary>
        Private _PriorityId As Integer

        ''' <summary>
        ''' Returns the instance itself typed as Object. Anything reading DetailDatas gets this same
        ''' live row, including its change events, rather than a copy.
        ''' </summary>
        Public ReadOnly Property DetailDatas() As Object
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Passes the whole row to the shared GlobalCache, calling FetchTask when IsTask is True
        ''' and FetchActivity otherwise. For example, a row with IsTask = False goes to
        ''' FetchActivity(Me) even if its TaskId matches a task elsewhere. The result is whatever
        ''' IBusinessObject the cache returns for that call.
        ''' </summary>
        Public Function GetBusinessObject() As WellaBex.IBusinessObject Implements IHasBusinessObject.GetBusinessObject
            If IsTask = True Then
                Return GlobalCache.Instance.FetchTask(Me)
            Else
                Return GlobalCache.Instance.FetchActivity(Me)
            End If
        End Function

        ''' <summary>
        ''' Delegates to GlobalCache.HasCachedObject with this row, without branching on IsTask as
        ''' GetBusinessObject does. Reading it calls neither fetch method.
        ''' </summary>
        Public ReadOnly Property HasLoadedBusinessObject() As Boolean Implements IHasBusinessObject.HasLoadedBusinessObject
            Get
                Return GlobalCache.Instance.HasCachedObject(Me)
            End Get
        End Property

        ''' <summary>
        ''' Private implementation reachable only through IHasId. It returns TaskId regardless of
        ''' IsTask, so generic code sees one key space covering tasks and activities alike.
        ''' </summary>
        Private ReadOnly Property IHasId_Id() As System.Guid Implements IHasId.Id
            Get
                Return TaskId
            End Get
        End Property

        ''' <summary>
        ''' Reached only through ITaskSubObject. For a task row it is TaskId; for an activity row it
        ''' is Guid.Empty. Example: IsTask = True with TaskId = K gives K here and Guid.Empty from
        ''' ActivityID.
        ''' </summary>
        Private ReadOnly Property ITaskSubObject_TaskID() As System.Guid Implements ITaskSubObject.TaskID
            Get
                If IsTask = True Then
                    Return TaskId
                Else
                    Return Guid.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' Mirror of ITaskSubObject_TaskID. For any row with a non-empty TaskId, exactly one of the
        ''' two ids equals TaskId and the other is Guid.Empty. If TaskId is itself Guid.Empty, both
        ''' report empty.
        ''' </summary>
        Private ReadOnly Property IActivitySubObject_ActivityID() As System.Guid Implements IActivitySubObject.ActivityID
            Get
                If IsTask = True Then
                    Return Guid.Empty
                Else
                    Return TaskId
                End If
            End Get
        End Property

        ''' <summary>
        ''' One shared, immutable argument object whose property name is empty, reused by every
        ''' SendPropertyChanging call so nothing is allocated per change. Because of this,
        ''' PropertyChanging listeners cannot tell which property is about to change; they only
        ''' learn that one is.
        ''' </summary>
        Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs  _
                                      = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

        ''' <summary>
        ''' Parameterless constructor used when LINQ to SQL materialises rows. With Storage named on
        ''' each Column attribute, loaded values are written straight into the private fields,
        ''' bypassing the setters, so loading a row raises no change events.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ' Primitive Properties

        <Global.System.Data.Linq.Mapping.Column(Storage:="_TaskId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=True)> _
        Public Property TaskId() As System.Guid
            Get
                Return Me._TaskId
            End Get
            Set(ByVal value As System.Guid)
                ' Guids compare by value, so assigning the key the row already has is a no-op with
                ' no events. TaskId is the mapped primary key, so the DataContext tracks the row's
                ' identity by this value.
                If ((Me._TaskId = value) = False) Then
                    Me.SendPropertyChanging()
                    Me._TaskId = value
                    Me.SendPropertyChanged("TaskId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Mapped as a nullable UniqueIdentifier, so Nothing here corresponds to NULL in the view.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_ActivityTypeId", DbType:="UniqueIdentifier")> _
        Public Property ActivityTypeId() As System.Nullable(Of System.Guid)
            Get
                Return Me._ActivityTypeId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                ' Nullable Equals decides whether anything happens. With the stored value Nothing,
                ' assigning Nothing gives True and nothing is raised. Assigning a Guid gives
                ' False, so both events fire. Assigning the same Guid twice fires them only the
                ' first time.
                If (Me._ActivityTypeId.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._ActivityTypeId = value
                    Me.SendPropertyChanged("ActivityTypeId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' CanBeNull False tells LINQ to SQL that this column never holds NULL. The setter adds no
        ''' check of its own and passes any string through the usual compare-and-notify steps.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_Name", DbType:="NVarChar(128) NOT NULL", CanBeNull:=False)> _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                ' String.Equals compares ordinally and is case-sensitive, and it treats Nothing
                ' and an empty string as different. So changing "abc" to "ABC", or Nothing to "",
                ' raises both events.
                If (String.Equals(Me._Name, value) = False) Then
                    ' PropertyChanging is raised before the field is overwritten, so a listener
                    ' that records original values still sees the old Name. PropertyChanged
                    ' follows the assignment and carries the property's name.
                    Me.SendPropertyChanging()
                    Me._Name = value
                    Me.SendPropertyChanged("Name")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_Notes", DbType:="NVarChar(MAX)")> _
        Public Property Notes() As String
            Get
                Return Me._Notes
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Notes, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Notes = value
                    Me.SendPropertyChanged("Notes")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_StartDate", DbType:="DateTime")> _
        Public Property StartDate() As System.Nullable(Of System.DateTime)
            Get
                Return Me._StartDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (Me._StartDate.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._StartDate = value
                    Me.SendPropertyChanged("StartDate")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_DueDate", DbType:="DateTime")> _
        Public Property DueDate() As System.Nullable(Of System.DateTime)
            Get
                Return Me._DueDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (Me._DueDate.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._DueDate = value
                    Me.SendPropertyChanged("DueDate")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_CompleteDate", DbType:="DateTime")> _
        Public Property CompleteDate() As System.Nullable(Of System.DateTime)
            Get
                Return Me._CompleteDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (Me._CompleteDate.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CompleteDate = value
                    Me.SendPropertyChanged("CompleteDate")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_ContactId", DbType:="UniqueIdentifier")> _
        Public Property ContactId() As System.Nullable(Of System.Guid)
            Get
                Return Me._ContactId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._ContactId.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._ContactId = value
                    Me.SendPropertyChanged("ContactId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter does no length check against NVarChar(20). A longer status is held in memory
        ''' and meets the column limit only at the database.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_Status", DbType:="NVarChar(20)")> _
        Public Property Status() As String
            Get
                Return Me._Status
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Status, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Status = value
                    Me.SendPropertyChanged("Status")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_AssignedToId", DbType:="UniqueIdentifier")> _
        Public Property AssignedToId() As System.Nullable(Of System.Guid)
            Get
                Return Me._AssignedToId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._AssignedToId.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._AssignedToId = value
                    Me.SendPropertyChanged("AssignedToId")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_OwnerId", DbType:="UniqueIdentifier")> _
        Public Property OwnerId() As System.Nullable(Of System.Guid)
            Get
                Return Me._OwnerId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._OwnerId.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._OwnerId = value
                    Me.SendPropertyChanged("OwnerId")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Priority is free text mapped to NVarChar(10), independent of PriorityId further down.
        ''' Setting one leaves the other and its events untouched.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_Priority", DbType:="NVarChar(10)")> _
        Public Property Priority() As String
            Get
                Return Me._Priority
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Priority, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Priority = value
                    Me.SendPropertyChanged("Priority")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_LastEditDate", DbType:="DateTime")> _
        Public Property LastEditDate() As System.Nullable(Of System.DateTime)
            Get
                Return Me._LastEditDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (Me._LastEditDate.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._LastEditDate = value
                    Me.SendPropertyChanged("LastEditDate")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_CreationDate", DbType:="DateTime")> _
        Public Property CreationDate() As System.Nullable(Of System.DateTime)
            Get
                Return Me._CreationDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (Me._CreationDate.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CreationDate = value
                    Me.SendPropertyChanged("CreationDate")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_EndDate", DbType:="DateTime")> _
        Public Property EndDate() As System.Nullable(Of System.DateTime)
            Get
                Return Me._EndDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (Me._EndDate.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._EndDate = value
                    Me.SendPropertyChanged("EndDate")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Integer category column compared as Nullable(Of Integer). For example, going from
        ''' Nothing to 0 counts as a change and raises both events.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_CategoryId", DbType:="Int")> _
        Public Property CategoryId() As System.Nullable(Of Integer)
            Get
                Return Me._CategoryId
            End Get
            Set(ByVal value As System.Nullable(Of Integer))
                If (Me._CategoryId.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CategoryId = value
                    Me.SendPropertyChanged("CategoryId")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_Location", DbType:="NVarChar(256)")> _
        Public Property Location() As String
            Get
                Return Me._Location
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Location, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Location = value
                    Me.SendPropertyChanged("Location")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable Integer compare: stored 1 and assigned 1 is equal and silent, while stored 1
        ''' and assigned Nothing is a change.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_AllDayEvent", DbType:="Int")> _
        Public Property AllDayEvent() As System.Nullable(Of Integer)
            Get
                Return Me._AllDayEvent
            End Get
            Set(ByVal value As System.Nullable(Of Integer))
                If (Me._AllDayEvent.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._AllDayEvent = value
                    Me.SendPropertyChanged("AllDayEvent")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same nullable Integer pattern as AllDayEvent. No Boolean conversion is applied on read
        ''' or write.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_IsCalendar", DbType:="Int")> _
        Public Property IsCalendar() As System.Nullable(Of Integer)
            Get
                Return Me._IsCalendar
            End Get
            Set(ByVal value As System.Nullable(Of Integer))
                If (Me._IsCalendar.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._IsCalendar = value
                    Me.SendPropertyChanged("IsCalendar")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_SourceObjectID", DbType:="UniqueIdentifier")> _
        Public Property SourceObjectID() As System.Nullable(Of System.Guid)
            Get
                Return Me._SourceObjectID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._SourceObjectID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._SourceObjectID = value
                    Me.SendPropertyChanged("SourceObjectID")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_SourceObjectTypeID", DbType:="UniqueIdentifier")> _
        Public Property SourceObjectTypeID() As System.Nullable(Of System.Guid)
            Get
                Return Me._SourceObjectTypeID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._SourceObjectTypeID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._SourceObjectTypeID = value
                    Me.SendPropertyChanged("SourceObjectTypeID")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_TimeZoneID", DbType:="UniqueIdentifier")> _
        Public Property TimeZoneID() As System.Nullable(Of System.Guid)
            Get
                Return Me._TimeZoneID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._TimeZoneID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._TimeZoneID = value
                    Me.SendPropertyChanged("TimeZoneID")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_CaseID", DbType:="UniqueIdentifier")> _
        Public Property CaseID() As System.Nullable(Of System.Guid)
            Get
                Return Me._CaseID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._CaseID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CaseID = value
                    Me.SendPropertyChanged("CaseID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' First of two Guid category keys. Its display text comes back through the read-only
        ''' CategoryName1 column, which this setter does not update.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_CategoryId1", DbType:="UniqueIdentifier")> _
        Public Property CategoryId1() As System.Nullable(Of System.Guid)
            Get
                Return Me._CategoryId1
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._CategoryId1.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CategoryId1 = value
                    Me.SendPropertyChanged("CategoryId1")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_CategoryId2", DbType:="UniqueIdentifier")> _
        Public Property CategoryId2() As System.Nullable(Of System.Guid)
            Get
                Return Me._CategoryId2
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._CategoryId2.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CategoryId2 = value
                    Me.SendPropertyChanged("CategoryId2")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_LeadID", DbType:="UniqueIdentifier")> _
        Public Property LeadID() As System.Nullable(Of System.Guid)
            Get
                Return Me._LeadID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._LeadID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._LeadID = value
                    Me.SendPropertyChanged("LeadID")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_LeadSourceID", DbType:="UniqueIdentifier")> _
        Public Property LeadSourceID() As System.Nullable(Of System.Guid)
            Get
                Return Me._LeadSourceID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._LeadSourceID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._LeadSourceID = value
                    Me.SendPropertyChanged("LeadSourceID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Mapped to a Bit column and held as a non-nullable Boolean.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_IsTask", DbType:="Bit")> _
        Public Property IsTask() As Boolean
            Get
                Return Me._IsTask
            End Get
            Set(ByVal value As Boolean)
                ' Flipping IsTask changes which GlobalCache fetch GetBusinessObject uses and which
                ' of TaskID and ActivityID returns TaskId. Only "IsTask" is announced, though; no
                ' change event is raised for those interface ids.
                If ((Me._IsTask = value) = False) Then
                    Me.SendPropertyChanging()
                    Me._IsTask = value
                    Me.SendPropertyChanged("IsTask")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Declared NOT NULL with CanBeNull False, like Name. The setter itself still accepts any
        ''' string.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_ActivityTypeName", DbType:="NVarChar(32) NOT NULL", CanBeNull:=False)> _
        Public Property ActivityTypeName() As String
            Get
                Return Me._ActivityTypeName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._ActivityTypeName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._ActivityTypeName = value
                    Me.SendPropertyChanged("ActivityTypeName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_FirstName", DbType:="NVarChar(32)")> _
        Public Property FirstName() As String
            Get
                Return Me._FirstName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._FirstName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._FirstName = value
                    Me.SendPropertyChanged("FirstName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_LastName", DbType:="NVarChar(64)")> _
        Public Property LastName() As String
            Get
                Return Me._LastName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._LastName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._LastName = value
                    Me.SendPropertyChanged("LastName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Stored as its own column. Setting FirstName or LastName does not rebuild it, so callers
        ''' that change the name parts must set FullName themselves if it should follow.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_FullName", DbType:="NVarChar(255)")> _
        Public Property FullName() As String
            Get
                Return Me._FullName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._FullName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._FullName = value
                    Me.SendPropertyChanged("FullName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_ListName", DbType:="NVarChar(255)")> _
        Public Property ListName() As String
            Get
                Return Me._ListName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._ListName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._ListName = value
                    Me.SendPropertyChanged("ListName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_AccountName", DbType:="NVarChar(64)")> _
        Public Property AccountName() As String
            Get
                Return Me._AccountName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._AccountName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._AccountName = value
                    Me.SendPropertyChanged("AccountName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_Phone", DbType:="NVarChar(32)")> _
        Public Property Phone() As String
            Get
                Return Me._Phone
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Phone, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Phone = value
                    Me.SendPropertyChanged("Phone")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_Mobile", DbType:="NVarChar(32)")> _
        Public Property Mobile() As String
            Get
                Return Me._Mobile
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Mobile, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Mobile = value
                    Me.SendPropertyChanged("Mobile")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_Email", DbType:="NVarChar(128)")> _
        Public Property Email() As String
            Get
                Return Me._Email
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._Email, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._Email = value
                    Me.SendPropertyChanged("Email")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_AccountId", DbType:="UniqueIdentifier")> _
        Public Property AccountId() As System.Nullable(Of System.Guid)
            Get
                Return Me._AccountId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._AccountId.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._AccountId = value
                    Me.SendPropertyChanged("AccountId")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_MVOwnerID", DbType:="UniqueIdentifier")> _
        Public Property MVOwnerID() As System.Nullable(Of System.Guid)
            Get
                Return Me._MVOwnerID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (Me._MVOwnerID.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._MVOwnerID = value
                    Me.SendPropertyChanged("MVOwnerID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Display name paired with MVOwnerID. The two are set independently, and neither setter
        ''' touches the other.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_MVOwnerName", DbType:="NVarChar(97)")> _
        Public Property MVOwnerName() As String
            Get
                Return Me._MVOwnerName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._MVOwnerName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._MVOwnerName = value
                    Me.SendPropertyChanged("MVOwnerName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_AssignedToName", DbType:="NVarChar(97)")> _
        Public Property AssignedToName() As String
            Get
                Return Me._AssignedToName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._AssignedToName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._AssignedToName = value
                    Me.SendPropertyChanged("AssignedToName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_OwnerName", DbType:="NVarChar(97)")> _
        Public Property OwnerName() As String
            Get
                Return Me._OwnerName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._OwnerName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._OwnerName = value
                    Me.SendPropertyChanged("OwnerName")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_LeadSourceName", DbType:="NVarChar(256)")> _
        Public Property LeadSourceName() As String
            Get
                Return Me._LeadSourceName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._LeadSourceName, value) = False) Then
                    Me.SendPropertyChanging()
                    Me._LeadSourceName = value
                    Me.SendPropertyChanged("LeadSourceName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' TimeSpan mapped to a Time column and compared as a Nullable. A 09:00 value replacing
        ''' Nothing raises both events.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_StartTime", DbType:="Time")> _
        Public Property StartTime() As System.Nullable(Of System.TimeSpan)
            Get
                Return Me._StartTime
            End Get
            Set(ByVal value As System.Nullable(Of System.TimeSpan))
                If (Me._StartTime.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._StartTime = value
                    Me.SendPropertyChanged("StartTime")
                End If
            End Set
        End Property

        <Global.System.Data.Linq.Mapping.Column(Storage:="_CompleteTime", DbType:="Time")> _
        Public Property CompleteTime() As System.Nullable(Of System.TimeSpan)
            Get
                Return Me._CompleteTime
            End Get
            Set(ByVal value As System.Nullable(Of System.TimeSpan))
                If (Me._CompleteTime.Equals(value) = False) Then
                    Me.SendPropertyChanging()
                    Me._CompleteTime = value
                    Me.SendPropertyChanged("CompleteTime")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Starts as Nothing and has no setter. Inside this class only LINQ to SQL writes it,
        ''' through the Storage name below, when a row is loaded.
        ''' </summary>
        Private _CategoryName1 As String = Nothing
        ''' <summary>
        ''' UpdateCheck.Never keeps this column out of the optimistic concurrency comparison when
        ''' changes are submitted. It is read-only and raises no change events, so edits elsewhere
        ''' never mark it modified.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_CategoryName1", DbType:="nvarchar(255)", CanBeNull:=False, UpdateCheck:=Global.System.Data.Linq.Mapping.UpdateCheck.Never)> _
        Public ReadOnly Property CategoryName1() As String
            Get
                Return Me._CategoryName1
            End Get
        End Property

        ''' <summary>
        ''' Same arrangement as _CategoryName1: initialised to Nothing and filled only through the
        ''' mapping's Storage field.
        ''' </summary>
        Private _CategoryName2 As String = Nothing
        <Global.System.Data.Linq.Mapping.Column(Storage:="_CategoryName2", DbType:="nvarchar(255)", CanBeNull:=False, UpdateCheck:=Global.System.Data.Linq.Mapping.UpdateCheck.Never)> _
        Public ReadOnly Property CategoryName2() As String
            Get
                Return Me._CategoryName2
            End Get
        End Property

        ''' <summary>
        ''' Non-nullable Integer mapped to an int column. Integer equality below means 0 replacing 0
        ''' stays silent.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.Column(Storage:="_PriorityId", DbType:="int")> _
        Public Property PriorityId() As Integer
            Get
                Return Me._PriorityId
            End Get
            Set(ByVal value As Integer)
                ' Same compare, warn, assign, announce order as the other setters, using plain
                ' Integer equality.
                If ((Me._PriorityId = value) = False) Then
                    Me.SendPropertyChanging()
                    Me._PriorityId = value
                    Me.SendPropertyChanged("PriorityId")
                End If
            End Set
        End Property

#Region " INotifyPropertyChanging Members "

        ''' <summary>
        ''' Raised by SendPropertyChanging before each field write, always with the shared
        ''' empty-name argument object.
        ''' </summary>
        Public Event PropertyChanging(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangingEventArgs) Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

        ''' <summary>
        ''' Reads the hidden PropertyChangingEvent delegate that Visual Basic generates for the
        ''' event and raises only when a handler is attached. It is Protected Overridable, so a
        ''' derived class can replace or extend what happens before each write.
        ''' </summary>
        Protected Overridable Sub SendPropertyChanging()
            If (Me.PropertyChangingEvent IsNot Nothing) Then
                RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
            End If
        End Sub

#End Region

#Region " INotifyPropertyChanged Members "

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        ''' <summary>
        ''' Builds new event arguments for each call, carrying the property name passed in. The
        ''' names are string literals in every setter, so renaming a property means updating its
        ''' literal too, or listeners will see the old name.
        ''' </summary>
        Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
            If (Me.PropertyChangedEvent IsNot Nothing) Then
                ' The sender is this row, so a handler shared across many rows can tell which row
                ' changed from the sender and which column from PropertyName.
                RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub

#End Region
    End Class

End Namespace

#End Region
