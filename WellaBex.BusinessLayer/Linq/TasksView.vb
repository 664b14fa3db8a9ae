' Maps rows of dbo.TasksView to a LINQ to SQL entity holding a task's scheduling columns together
' with name, phone and e-mail text columns. It implements neither INotifyPropertyChanging nor
' INotifyPropertyChanged and raises no events, so a DataContext tracking it finds edits by
' comparing against a copy of the values it loaded. No column is marked IsPrimaryKey, so LINQ to
' SQL treats the type as read-only: it can be queried, but SubmitChanges cannot insert, update or
' delete it. Each setter only skips the write when the value is unchanged.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq
<Table(Name:="dbo.TasksView")> _
Public Class TasksView

#Region " Properties "

    ''' <summary>
    ''' TaskId is not marked as primary key, so two rows with the same TaskId load as separate
    ''' objects instead of resolving to one cached instance.
    ''' </summary>
    Private _TaskId As Guid
    <Column(Storage:="_TaskId", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property TaskId() As Guid
        Get
            Return Me._TaskId
        End Get
        Set(ByVal value As Guid)
            ' Setters here only write the field; the guard skips equal values, and any
            ' notification added later belongs inside it so no-op assignments stay silent.
            If ((Me._TaskId = value) = False) Then
                Me._TaskId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Under Nullable Equals, Nothing equals Nothing and differs from any Guid, so clearing the
    ''' value or setting it the first time both pass the guard.
    ''' </summary>
    Private _ActivityTypeId As Nullable(Of Guid)
    <Column(Storage:="_ActivityTypeId", DbType:="UniqueIdentifier")> _
    Public Property ActivityTypeId() As Nullable(Of Guid)
        Get
            Return Me._ActivityTypeId
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If (Me._ActivityTypeId.Equals(value) = False) Then
                Me._ActivityTypeId = value
            End If
        End Set
    End Property

    Private _Name As String
    ''' <summary>
    ''' With NOT NULL and CanBeNull False, LINQ to SQL expects every loaded row to carry a Name; the
    ''' 128-character limit lives only in the column type, not in this setter.
    ''' </summary>
    <Column(Storage:="_Name", DbType:="NVarChar(128) NOT NULL", CanBeNull:=False)> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            ' Shared String.Equals handles Nothing on either side without throwing and compares
            ' ordinally, so values differing only in case are treated as different.
            If (String.Equals(Me._Name, value) = False) Then
                Me._Name = value
            End If
        End Set
    End Property

    Private _Notes As String
    <Column(Storage:="_Notes", DbType:="NVarChar(MAX)")> _
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Notes, value) = False) Then
                Me._Notes = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StartDate, CompleteDate and EndDate may be empty while DueDate is required; nothing here
    ''' checks that the dates fall in any order relative to one another.
    ''' </summary>
    Private _StartDate As Nullable(Of Date)
    <Column(Storage:="_StartDate", DbType:="DateTime")> _
    Public Property StartDate() As Nullable(Of Date)
        Get
            Return Me._StartDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._StartDate.Equals(value) = False Then
                Me._StartDate = value
            End If
        End Set
    End Property

    Private _DueDate As Date
    <Column(Storage:="_DueDate", DbType:="DateTime NOT NULL")> _
    Public Property DueDate() As Date
        Get
            Return Me._DueDate
        End Get
        Set(ByVal value As Date)
            ' DueDate is a non-nullable Date matching DateTime NOT NULL; Date.Compare compares
            ' ticks only, so two values differing just in Kind count as equal, and a new object
            ' holds Date's default until set.
            If Date.Compare(Me._DueDate, value) <> 0 Then
                Me._DueDate = value
            End If
        End Set
    End Property

    Private _CompleteDate As Nullable(Of Date)
    <Column(Storage:="_CompleteDate", DbType:="DateTime")> _
    Public Property CompleteDate() As Nullable(Of Date)
        Get
            Return Me._CompleteDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._CompleteDate.Equals(value) = False Then
                Me._CompleteDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ContactId and LeadID are separate nullable links, so a row may carry either, both or
    ''' neither; the class does not relate them to each other.
    ''' </summary>
    Private _ContactId As Nullable(Of Guid)
    <Column(Storage:="_ContactId", DbType:="UniqueIdentifier")> _
    Public Property ContactId() As Nullable(Of Guid)
        Get
            Return Me._ContactId
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If (Me._ContactId.Equals(value) = False) Then
                Me._ContactId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Status and Priority are free text limited by their columns to 20 and 10 characters; these
    ''' limits are not enforced in memory, and the setter accepts a string of any length.
    ''' </summary>
    Private _Status As String
    <Column(Storage:="_Status", DbType:="NVarChar(20)")> _
    Public Property Status() As String
        Get
            Return Me._Status
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Status, value) = False) Then
                Me._Status = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AssignedToId and OwnerId are non-nullable Guids because their columns are NOT NULL; an
    ''' object built in code holds the Guid default in them until assigned.
    ''' </summary>
    Private _AssignedToId As Guid
    <Column(Storage:="_AssignedToId", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property AssignedToId() As Guid
        Get
            Return Me._AssignedToId
        End Get
        Set(ByVal value As Guid)
            If ((Me._AssignedToId = value) = False) Then
                Me._AssignedToId = value
            End If
        End Set
    End Property

    Private _OwnerId As Guid
    <Column(Storage:="_OwnerId", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property OwnerId() As Guid
        Get
            Return Me._OwnerId
        End Get
        Set(ByVal value As Guid)
            If ((Me._OwnerId = value) = False) Then
                Me._OwnerId = value
            End If
        End Set
    End Property

    Private _Priority As String
    <Column(Storage:="_Priority", DbType:="NVarChar(10)")> _
    Public Property Priority() As String
        Get
            Return Me._Priority
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Priority, value) = False) Then
                Me._Priority = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' LastEditDate and CreationDate are plain nullable columns; this class never stamps them, so
    ''' their values are whatever the view returned or a caller set.
    ''' </summary>
    Private _LastEditDate As Nullable(Of Date)
    <Column(Storage:="_LastEditDate", DbType:="DateTime")> _
    Public Property LastEditDate() As Nullable(Of Date)
        Get
            Return Me._LastEditDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._LastEditDate.Equals(value) = False Then
                Me._LastEditDate = value
            End If
        End Set
    End Property

    Private _CreationDate As Nullable(Of Date)
    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._CreationDate.Equals(value) = False Then
                Me._CreationDate = value
            End If
        End Set
    End Property

    Private _EndDate As Nullable(Of Date)
    <Column(Storage:="_EndDate", DbType:="DateTime")> _
    Public Property EndDate() As Nullable(Of Date)
        Get
            Return Me._EndDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._EndDate.Equals(value) = False Then
                Me._EndDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CategoryId is a required Int, separate from the nullable Guid columns CategoryId1 and
    ''' CategoryId2 further down; each is compared and stored on its own.
    ''' </summary>
    Private _CategoryId As Int32
    <Column(Storage:="_CategoryId", DbType:="Int NOT NULL")> _
    Public Property CategoryId() As Int32
        Get
            Return Me._CategoryId
        End Get
        Set(ByVal value As Int32)
            If ((Me._CategoryId = value) = False) Then
                Me._CategoryId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Location and Recurrence are stored as given; Recurrence maps to NVarChar(MAX), so its length
    ''' is bounded only by the string itself.
    ''' </summary>
    Private _Location As String
    <Column(Storage:="_Location", DbType:="NVarChar(256)")> _
    Public Property Location() As String
        Get
            Return Me._Location
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Location, value) = False) Then
                Me._Location = value
            End If
        End Set
    End Property

    Private _Recurrence As String
    <Column(Storage:="_Recurrence", DbType:="NVarChar(MAX)")> _
    Public Property Recurrence() As String
        Get
            Return Me._Recurrence
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Recurrence, value) = False) Then
                Me._Recurrence = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Bit columns are nullable, so each flag has three states, True, False and Nothing;
    ''' callers testing them need to handle Nothing rather than treat it as False.
    ''' </summary>
    Private _AllDayEvent As Nullable(Of Boolean)
    <Column(Storage:="_AllDayEvent", DbType:="Bit")> _
    Public Property AllDayEvent() As Nullable(Of Boolean)
        Get
            Return Me._AllDayEvent
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            If Me._AllDayEvent.Equals(value) = False Then
                Me._AllDayEvent = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ReminderEnabled does not gate ReminderInterval: either may be set, cleared or left empty
    ''' without affecting the other.
    ''' </summary>
    Private _ReminderEnabled As Nullable(Of Boolean)
    <Column(Storage:="_ReminderEnabled", DbType:="Bit")> _
    Public Property ReminderEnabled() As Nullable(Of Boolean)
        Get
            Return Me._ReminderEnabled
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            If Me._ReminderEnabled.Equals(value) = False Then
                Me._ReminderEnabled = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ReminderInterval is a nullable Int32 with no unit or range given by the code; equal values,
    ''' including two Nothing values, skip the write.
    ''' </summary>
    Private _ReminderInterval As Nullable(Of Int32)
    <Column(Storage:="_ReminderInterval", DbType:="Int")> _
    Public Property ReminderInterval() As Nullable(Of Int32)
        Get
            Return Me._ReminderInterval
        End Get
        Set(ByVal value As Nullable(Of Int32))
            If Me._ReminderInterval.Equals(value) = False Then
                Me._ReminderInterval = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' IsCalendar is a nullable flag set independently of AllDayEvent and the dates; the code
    ''' derives nothing from it.
    ''' </summary>
    Private _IsCalendar As Nullable(Of Boolean)
    <Column(Storage:="_IsCalendar", DbType:="Bit")> _
    Public Property IsCalendar() As Nullable(Of Boolean)
        Get
            Return Me._IsCalendar
        End Get
        Set(ByVal value As Nullable(Of Boolean))
            If Me._IsCalendar.Equals(value) = False Then
                Me._IsCalendar = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SourceObjectID and SourceObjectTypeID are independent nullable Guids; the class neither
    ''' requires them to be set together nor checks that they agree.
    ''' </summary>
    Private _SourceObjectID As Nullable(Of Guid)
    <Column(Storage:="_SourceObjectID", DbType:="UniqueIdentifier")> _
    Public Property SourceObjectID() As Nullable(Of Guid)
        Get
            Return Me._SourceObjectID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._SourceObjectID.Equals(value) = False Then
                Me._SourceObjectID = value
            End If
        End Set
    End Property

    Private _SourceObjectTypeID As Nullable(Of Guid)
    <Column(Storage:="_SourceObjectTypeID", DbType:="UniqueIdentifier")> _
    Public Property SourceObjectTypeID() As Nullable(Of Guid)
        Get
            Return Me._SourceObjectTypeID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._SourceObjectTypeID.Equals(value) = False Then
                Me._SourceObjectTypeID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' TimeZoneID is only stored; no date property here is converted or adjusted by it.
    ''' </summary>
    Private _TimeZoneID As Nullable(Of Guid)
    <Column(Storage:="_TimeZoneID", DbType:="UniqueIdentifier")> _
    Public Property TimeZoneID() As Nullable(Of Guid)
        Get
            Return Me._TimeZoneID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._TimeZoneID.Equals(value) = False Then
                Me._TimeZoneID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CaseID is another optional link kept as a nullable Guid; setting it touches no other
    ''' property.
    ''' </summary>
    Private _CaseID As Nullable(Of Guid)
    <Column(Storage:="_CaseID", DbType:="UniqueIdentifier")> _
    Public Property CaseID() As Nullable(Of Guid)
        Get
            Return Me._CaseID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._CaseID.Equals(value) = False Then
                Me._CaseID = value
            End If
        End Set
    End Property

    Private _CategoryId1 As Nullable(Of Guid)
    <Column(Storage:="_CategoryId1", DbType:="UniqueIdentifier")> _
    Public Property CategoryId1() As Nullable(Of Guid)
        Get
            Return Me._CategoryId1
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._CategoryId1.Equals(value) = False Then
                Me._CategoryId1 = value
            End If
        End Set
    End Property

    Private _CategoryId2 As Nullable(Of Guid)
    <Column(Storage:="_CategoryId2", DbType:="UniqueIdentifier")> _
    Public Property CategoryId2() As Nullable(Of Guid)
        Get
            Return Me._CategoryId2
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._CategoryId2.Equals(value) = False Then
                Me._CategoryId2 = value
            End If
        End Set
    End Property

    Private _LeadID As Nullable(Of Guid)
    <Column(Storage:="_LeadID", DbType:="UniqueIdentifier")> _
    Public Property LeadID() As Nullable(Of Guid)
        Get
            Return Me._LeadID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._LeadID.Equals(value) = False Then
                Me._LeadID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' LeadSourceID and LeadSourceName are separate columns; the name is not looked up from the ID
    ''' here.
    ''' </summary>
    Private _LeadSourceID As Nullable(Of Guid)
    <Column(Storage:="_LeadSourceID", DbType:="UniqueIdentifier")> _
    Public Property LeadSourceID() As Nullable(Of Guid)
        Get
            Return Me._LeadSourceID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._LeadSourceID.Equals(value) = False Then
                Me._LeadSourceID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name and contact text columns below load with each row next to the ID columns; setting
    ''' an ID does not refresh its matching name, and setting a name does not change any ID.
    ''' </summary>
    Private _FirstName As String
    <Column(Storage:="_FirstName", DbType:="NVarChar(32)")> _
    Public Property FirstName() As String
        Get
            Return Me._FirstName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FirstName, value) = False) Then
                Me._FirstName = value
            End If
        End Set
    End Property

    Private _LastName As String
    <Column(Storage:="_LastName", DbType:="NVarChar(64)")> _
    Public Property LastName() As String
        Get
            Return Me._LastName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LastName, value) = False) Then
                Me._LastName = value
            End If
        End Set
    End Property

    Private _FullName As String
    <Column(Storage:="_FullName", DbType:="NVarChar(255)")> _
    Public Property FullName() As String
        Get
            Return Me._FullName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FullName, value) = False) Then
                Me._FullName = value
            End If
        End Set
    End Property

    Private _ListName As String
    <Column(Storage:="_ListName", DbType:="NVarChar(255)")> _
    Public Property ListName() As String
        Get
            Return Me._ListName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ListName, value) = False) Then
                Me._ListName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AccountName has no matching ID column in this class, so it is only text as loaded or set.
    ''' </summary>
    Private _AccountName As String
    <Column(Storage:="_AccountName", DbType:="NVarChar(64)")> _
    Public Property AccountName() As String
        Get
            Return Me._AccountName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AccountName, value) = False) Then
                Me._AccountName = value
            End If
        End Set
    End Property

    Private _Phone As String
    <Column(Storage:="_Phone", DbType:="NVarChar(32)")> _
    Public Property Phone() As String
        Get
            Return Me._Phone
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Phone, value) = False) Then
                Me._Phone = value
            End If
        End Set
    End Property

    Private _Mobile As String
    <Column(Storage:="_Mobile", DbType:="NVarChar(32)")> _
    Public Property Mobile() As String
        Get
            Return Me._Mobile
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Mobile, value) = False) Then
                Me._Mobile = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Email, like Phone and Mobile, is stored as given: the setter runs no format check, and only
    ''' the column type carries the 128-character limit.
    ''' </summary>
    Private _Email As String
    <Column(Storage:="_Email", DbType:="NVarChar(128)")> _
    Public Property Email() As String
        Get
            Return Me._Email
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Email, value) = False) Then
                Me._Email = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' MVOwnerID is nullable while OwnerId is required; the two are stored independently, and
    ''' MVOwnerName is likewise not tied to MVOwnerID in code.
    ''' </summary>
    Private _MVOwnerID As Nullable(Of Guid)
    <Column(Storage:="_MVOwnerID", DbType:="UniqueIdentifier")> _
    Public Property MVOwnerID() As Nullable(Of Guid)
        Get
            Return Me._MVOwnerID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            If Me._MVOwnerID.Equals(value) = False Then
                Me._MVOwnerID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The NVarChar(97) limits on MVOwnerName, OwnerName and AssignedToName come from the column
    ''' types only; the setters neither truncate nor reject longer strings.
    ''' </summary>
    Private _MVOwnerName As String
    <Column(Storage:="_MVOwnerName", DbType:="NVarChar(97)")> _
    Public Property MVOwnerName() As String
        Get
            Return Me._MVOwnerName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._MVOwnerName, value) = False) Then
                Me._MVOwnerName = value
            End If
        End Set
    End Property

    Private _LeadSourceName As String
    <Column(Storage:="_LeadSourceName", DbType:="NVarChar(256)")> _
    Public Property LeadSourceName() As String
        Get
            Return Me._LeadSourceName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LeadSourceName, value) = False) Then
                Me._LeadSourceName = value
            End If
        End Set
    End Property

    Private _OwnerName As String
    <Column(Storage:="_OwnerName", DbType:="NVarChar(97)")> _
    Public Property OwnerName() As String
        Get
            Return Me._OwnerName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._OwnerName, value) = False) Then
                Me._OwnerName = value
            End If
        End Set
    End Property

    Private _AssignedToName As String
    <Column(Storage:="_AssignedToName", DbType:="NVarChar(97)")> _
    Public Property AssignedToName() As String
        Get
            Return Me._AssignedToName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AssignedToName, value) = False) Then
                Me._AssignedToName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ActivityTypeName is required (NOT NULL, CanBeNull False) even though ActivityTypeId is
    ''' nullable, so a loaded row must supply a name whether or not it has a type ID.
    ''' </summary>
    Private _ActivityTypeName As String
    <Column(Storage:="_ActivityTypeName", DbType:="NVarChar(32) NOT NULL", CanBeNull:=False)> _
    Public Property ActivityTypeName() As String
        Get
            Return Me._ActivityTypeName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ActivityTypeName, value) = False) Then
                Me._ActivityTypeName = value
            End If
        End Set
    End Property

#End Region 'Properties

End Class
End Namespace
