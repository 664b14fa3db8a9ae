Option Explicit On
#Region " Enums "
Public Enum AccountField
    Name
    CompanyPhone
    Website
End Enum

Public Enum ContactField
    AccountName
    ContactName
    Title
    Address1
    Address2
    City
    State
    Phone
    Mobile
    Fax
    PhoneExt
    Email
    Salutation
    ' The contact's formatted name, as the contact list sorts it.
    FormatedInternal = ContactName
End Enum

Public Enum ActivitiesSelectMode
    None
    WithContactDetails
    ' Tasks.FetchActivities reads the plain select under this name (meetings are tasks, not activities).
    SkipMeetings = None
End Enum

Public Enum ActivityMode
    All
    Today
    TodayAndFuture
    Completed
    None = All
    SotdayToLater = TodayAndFuture
    Future = TodayAndFuture
    Earlier = Completed
    ' The names the task lists (Tasks.FetchAll) read the views under.
    TodayActivities = Today
    TodayFutureActivities = TodayAndFuture
    CompletedActivities = Completed
End Enum

Public Enum TaskSelectMode
    None
    WithContactDetails
    ' The names the task lists read the plain select under (the task rows without contact details).
    UnchangedDataAllUsersAllTasks = None
    CreateMode = None
    AttendanceMode = None
End Enum

''' <summary>
''' Upsert sets Collect while adding parameters, then switches to Insert or Update before GetSql
''' builds the statement.
''' </summary>
Public Enum CommandSqlMode
    None
    Insert
    Update
    Collect
End Enum

''' <summary>
''' The explicit values keep the numbering fixed if members are reordered.
''' </summary>
Public Enum GetRecordsMode As Integer
    FullRecord = 0
    ShortVersion = 1
    ExistsWithKeyFields = 2
    ExistsOnly = 3
    ' The names the business objects read the modes under.
    Full = FullRecord
    BasicInfo = ShortVersion
    AllForeignKeys = ExistsWithKeyFields
    MasterAttributes = ExistsWithKeyFields
    None = ExistsOnly
    IDsOnly = ExistsOnly
    Audit = ExistsOnly
    Exists = ExistsOnly
    [Default] = FullRecord
    ' Contact notes: Activities reads only the note id (as ExistsOnly selects it), List the id, owner
    ' and key (as ExistsWithKeyFields selects them).
    Activities = ExistsOnly
    ' Activity and Branch read only their id in these modes.
    IdOnly = ExistsOnly
    BranchConstruct = ExistsOnly
    List = ExistsWithKeyFields
End Enum

''' <summary>
''' The values are explicit, so keep existing numbers when adding modes.
''' </summary>
Public Enum DetailMatchMode
    [Part] = 0
    [Exact] = 1
    [TextMultichoice] = 2
    [GuidMultichoice] = 3
    [DecimalRange] = 4
    [DateRange] = 5
    [DateExact] = 6
    [DecimalExact] = 7
End Enum

Public Enum FieldSortMode
    None
    Ascending
    Descending
End Enum

Public Enum AddressFormatVersion
    Version0
    Version1
    ' The version written today.
    Current = Version1
End Enum

''' <summary>
''' TooManyIds is the zero member, so an unassigned AppendIdsResult reads as TooManyIds.
''' </summary>
Public Enum AppendIdsResult
    TooManyIds  'Total count of ID's exceeds maximum
    NoneAppended  'No ID's were added to collection (nothing qualified to add)
    AllAppended  'All qualified ID's were added to collection successfully
End Enum
#End Region
