''' <summary>
''' The values of a lead as a lookup passes them around (Lead.GetSerializedInfo fills them).
''' </summary>
Partial Public Structure LeadInfo
    Public Property LeadID As Guid
    Public Property Address As ContactAddress
    Public Property AssignedUtc As Date?
    Public Property ClosedUtc As Date?
    Public Property ContactID As Guid
    Public Property ContactName As ContactName
    Public Property Email As String
    Public Property EmployeeID As Guid
    Public Property LeadQualityID As Guid
    Public Property LeadSourceID As Guid
    Public Property LeadStageID As Guid
    ''' <summary>
    ''' No value when the lead's status is the search placeholder.
    ''' </summary>
    Public Property LeadStatusID As Guid?
    Public Property Fax As String
    Public Property Mobile As String
    Public Property Notes As String
    Public Property Phone As String
    Public Property PhoneExt As String
    Public Property PreferredContactModeID As Guid
    Public Property Title As String
    Public Property CompanyName As String
    Public Property CampaignID As Guid
    Public Property DetailDatas As ObjectDetailDatas
    Public Property Website As String
End Structure

''' <summary>
''' What a lead search asks for: words, a required e-mail address, status and stage lists, and
''' (when CoreSet) the values of a lead to match.
''' </summary>
Partial Public Structure LeadSearchInfo
    Private _statusID As Guid()
    Private _stageId As Guid()
    Public Property Search As String
    Public Property RequireEmail As Boolean
    Public Property CoreSet As Boolean
    Public Property CoreInfo As LeadInfo
End Structure
