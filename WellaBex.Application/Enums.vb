''' <summary>
''' Named constants for field ids, application modes, display states and option choices. Each member
''' has an explicit number, so its integer value stays fixed if members are reordered or added.
''' FolderFeatures, RecordActivityMode and ShowUsersMode are Flags enums that are combined bitwise;
''' the others hold one value at a time.
''' </summary>
Public Enum ActActivities
    ''' <summary>
    ''' Ids 1 to 5 match ActContactFields by name suffix and number, and 1 to 4 match
    ''' ActNoteHistory; the ids then jump to 25, leaving 6 to 24 unnamed here.
    ''' </summary>
    AF_UniqueID = 1
    AF_CreateTimestamp = 2
    AF_EditTimestamp = 3
    AF_MergeTimestamp = 4
    AF_PublicPrivate = 5
    AF_Type = 25
    AF_Priority = 26
    AF_Regarding = 27
    AF_StartTime = 28
    AF_EndTime = 29
    AF_Duration = 30
    AF_TimelessStatus = 31
    AF_LeadTime = 32
    AF_AlarmStatus = 33
    AF_BannerColor = 34
    AF_EmailStatus = 35
    AF_Recurring = 36
    AF_ScheduledFor = 37
    AF_ScheduledBy = 38
    AF_GroupId = 39
    AF_FirstScheduledWith = 40
    AF_ClearedStatus = 41
    AF_RecurringId = 42
    AF_Exceptions = 43
    AF_ExceptionDate = 44
    AF_Details = 45
    ''' <summary>
    ''' The list jumps from 45 to 100 and again to 200, so its values cannot be walked by counting
    ''' up from the first id.
    ''' </summary>
    AF_TotalInActivity = 100
    AF_TotalDuration = 101
    AVF_ScheduledDate = 200
    AVF_ScheduledTime = 201
End Enum

''' <summary>
''' With gaps after 6, 95 and 125, not every integer in the range names a member; casting an Integer
''' such as 100 gives an unnamed value rather than an error.
''' </summary>
Public Enum ActContactFields
    CF_UniqueID = 1
    CF_CreateTimestamp = 2
    CF_EditTimestamp = 3
    CF_MergeTimestamp = 4
    CF_PublicPrivate = 5
    CF_RecordManager = 6
    CF_Company = 25
    CF_Name = 26
    CF_Address1 = 27
    CF_Address2 = 28
    CF_Address3 = 29
    CF_City = 30
    CF_State = 31
    CF_Zip = 32
    CF_Country = 33
    CF_IDStatus = 34
    CF_Phone = 35
    CF_Fax = 36
    CF_HomePhone = 37
    CF_MobilePhone = 38
    CF_Pager = 39
    CF_Salutation = 40
    CF_LastMeet = 41
    CF_LastReach = 42
    CF_LastAttempt = 43
    CF_LetterDate = 44
    CF_Unused1 = 45
    CF_Title = 46
    CF_Assistant = 47
    CF_LastResults = 48
    CF_ReferredBy = 49
    CF_User1 = 50
    CF_User2 = 51
    CF_User3 = 52
    CF_User4 = 53
    CF_User5 = 54
    CF_User6 = 55
    CF_User7 = 56
    CF_User8 = 57
    CF_User9 = 58
    CF_User10 = 59
    CF_User11 = 60
    CF_User12 = 61
    CF_User13 = 62
    CF_User14 = 63
    CF_User15 = 64
    CF_AltAddress1 = 65
    CF_AltAddress2 = 66
    CF_AltCity = 67
    CF_AltState = 68
    CF_AltZip = 69
    CF_AltCountry = 70
    CF_AltPhone = 71
    CF_Name2 = 72
    CF_Title2 = 73
    CF_Phone2 = 74
    CF_Name3 = 75
    CF_Title3 = 76
    CF_Phone3 = 77
    CF_FirstName = 78
    CF_LastName = 79
    CF_Ext = 80
    CF_FaxExt = 81
    CF_AltPhoneExt = 82
    CF_Phone2Ext = 83
    CF_Phone3Ext = 84
    CF_AsstTitle = 85
    CF_AsstPhone = 86
    CF_AsstExt = 87
    CF_Department = 88
    CF_Spouse = 89
    CF_Creator = 90
    CF_UsersCompany = 91
    CF_Alt1Reach = 92
    CF_Alt2Reach = 93
    CF_URL = 94
    CF_TickerSymbol = 95
    CF_ContactType = 125
    CVF_EmailAddress = 200
    CVF_Note = 201
    CVF_EmailLogon = 202
    CVF_EmailCarrier = 203
End Enum

Public Enum ActNoteHistory
    NHF_UniqueID = 1
    NHF_CreateTimestamp = 2
    NHF_EditTimestamp = 3
    NHF_MergeTimestamp = 4
    NHF_Type = 25
    NHF_Text = 26
    NHF_UserTime = 27
    NHF_Attachment = 28
    NHF_ContactId = 29
    NHF_GroupId = 30
    NHF_ActivityId = 31
    NHVF_RecordedDate = 200
    NHVF_RecordedTime = 201
End Enum

Public Enum WellaBexAppMode
    SingleUser = 0
    TE = 1
    PE = 2
End Enum

Public Enum ClaritySyncMode
    Normal = 0
    ForceExclusive = 1
    ForceBackground = 2
End Enum

Public Enum ContentViewType
    DashBoard = 0
    GridView = 1
    ScheduleView = 2
    TimelineView = 3
    DashView = 4
End Enum

Public Enum ControlColorContext
    Foreground = 0
    Background = 1
    Background2 = 2
End Enum

Public Enum ControlColorMode
    GridSelectedRow = 0
    GridEvenRow = 1
    GridOddRow = 2
    AppWorkspace = 3
    HeaderBackground = 4
    GridHeader = 5
End Enum

Public Enum ControlEnableState
    FullAccessEnabled = 0
    NoData = 1
    NoAccessToParent = 2
End Enum

Public Enum DataFormMode
    Edit = 0
    AddNew = 1
End Enum

Public Enum EditAccessDefaultMode
    NoDefault = 0
    AllowSelf = 1
    AllowNone = 2
    AllowAll = 3
End Enum

Public Enum EditAccessFilter
    Auto = 0
    All = 1
    Active = 2
    MyOnly = 3
    SelectedOnly = 4
End Enum

''' <summary>
''' NoAction is 0, so a new EditResult variable reads as NoAction until it is assigned.
''' </summary>
Public Enum EditResult
    NoAction = 0
    Updated = 1
    NoChange = 2
    Deleted = 3
End Enum

Public Enum FieldNameValidatorMode
    FieldName = 0
    DropDownValue = 1
    Custom = 99
End Enum

''' <summary>
''' Each member is its own bit, so MultipleViews Or NewItem gives 5, and None is the empty set.
''' </summary>
<Flags>
Public Enum FolderFeatures
    None = 0
    MultipleViews = 1
    DetailsPanel = 2
    NewItem = 4
    TabsPanel = 8
    MultipleFolders = 16
End Enum

Public Enum FolderLoadMode
    Never = 0
    CurrentFolder = 1
    Always = 2
End Enum

Public Enum GridNotLoadedBehavior
    AskUser = 0
    SkipRows = 1
    Fail = 2
End Enum

Public Enum ImportDataSource
    Outlook = 0
    Excel = 1
    Access = 2
    Dbf = 3
    SQL = 4
End Enum

''' <summary>
''' The only member is 1, so an unassigned variable holds 0, which names no member.
''' </summary>
Public Enum MainToolbarImageKey
    Edit = 1
End Enum

Public Enum NoteType
    AccountNote = 0
    ContactNote = 1
    OpportunityNote = 2
    VariousObjectNote = 3
End Enum

Public Enum QueryFieldDirection
    none = 0
    ''' <summary>
    ''' Brackets escape the names, which lets keywords such as In serve as members.
    ''' </summary>
    [in] = 1
    [out] = 2
End Enum

<Flags>
Public Enum RecordActivityMode
    None = 0
    RecordOnly = 1
    IndividualAttachments = 2
    MhtArchive = 4
    ''' <summary>
    ''' All is 7, the Or of 1, 2 and 4, so HasFlag(All) holds only when all three bits are set.
    ''' </summary>
    All = 7
End Enum

Public Enum RelationshipMode
    All = 0
    ContactsToAccountsOnly = 1
End Enum

<Flags>
Public Enum ShowUsersMode
    ''' <summary>
    ''' As the zero value under Flags, MyScope is the empty combination: HasFlag(MyScope) is true
    ''' for every value, and IncludeInactive Or Everyone gives 3.
    ''' </summary>
    MyScope = 0
    IncludeInactive = 1
    Everyone = 2
End Enum

Public Enum SubObjectActionMode
    AddNew = 0
    Delete = 1
End Enum

Public Enum TreatDuplicatesMode
    Skip = 0
    OverwriteBlankFields = 1
    OverwriteAllFields = 2
End Enum

Public Enum WizardPageStyle
    Standard = 0
    Welcome = 1
    Finish = 2
    Custom = 3
End Enum
