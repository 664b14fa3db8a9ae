' Maps a sales lead between an in-memory object and the Leads table and provides the queries that
' find, report on, save and delete leads. TLeads keeps contact, name, address, status, owner and
' closing data in one wrapped CLead instance, while source, campaign, stage, quality, notes, view
' mode and similar values live in its own fields. The shared Select functions build parameterised
' WHERE text piece by piece on a CommandHelper and return a reader or DataTable, and SelectAll
' merges filters from a TLeadSearchCriteria value with those taken from an example TLeads. Insert
' and Update both go through GetDbHelper, which assigns a new LeadID when none is set, then
' register the change for data sync only when the statement succeeds.
Imports System.Text
Imports WellaBex.Reporting

<Serializable()> _
Public Class TLeads
    Implements IHasId
    ''' <summary>
    ''' The common object
    ''' </summary>
    Dim common As New WellaBex.CommonData.CLead()
    ''' <summary>
    ''' The copy starts as a memberwise copy, so without the reassignment on the next line both
    ''' leads would share one CLead and edits to either would show in the other; fields held
    ''' directly on TLeads, including the ExtendedFieldSearchInfo reference, stay shared as
    ''' MemberwiseClone leaves them.
    ''' </summary>
    Public Function Clone() As TLeads
        Dim result As TLeads = MyBase.MemberwiseClone()
        result.common = common.Clone()
        Return result
    End Function

    ''' <summary>
    ''' Leads are reported unsupported only when the SuppressLeads debug option is explicitly True;
    ''' an unset option comes back as Nothing and defaults to False, so leads stay supported.
    ''' </summary>
    Shared ReadOnly Property Supported() As Boolean
        Get
            If GCF.DebugOptions.GetBitDebugOption("SuppressLeads").GetValueOrDefault(False) Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the live CLead rather than a copy, so changes made through it change this lead;
    ''' assigning Nothing stores a fresh empty CLead, which keeps the wrapped object non-null for
    ''' every property that reads through it.
    ''' </summary>
    Public Property CommonObject() As CommonData.CLead
        Get
            Return common
        End Get
        Set(ByVal value As CommonData.CLead)
            If value Is Nothing Then
                common = New WellaBex.CommonData.CLead
            Else
                common = value
            End If
        End Set
    End Property

    Public Property LeadID() As Guid
        Get
            Return common.LeadId
        End Get
        Set(ByVal value As Guid)
            common.LeadId = value
        End Set
    End Property
    Public Property CompanyName() As String
        Get
            Return common.CompanyName
        End Get
        Set(ByVal Value As String)
            common.CompanyName = Value
        End Set
    End Property
    Public Property PrefixName() As String
        Get
            Return common.PrefixName
        End Get
        Set(ByVal Value As String)
            common.PrefixName = Value
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return common.FirstName
        End Get
        Set(ByVal Value As String)
            common.FirstName = Value
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Return common.MiddleName
        End Get
        Set(ByVal Value As String)
            common.MiddleName = Value
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return common.LastName
        End Get
        Set(ByVal Value As String)
            common.LastName = Value
        End Set
    End Property
    Public Property SuffixName() As String
        Get
            Return common.SuffixName
        End Get
        Set(ByVal Value As String)
            common.SuffixName = Value
        End Set
    End Property
    Public Property Salutation() As String
        Get
            Return common.Salutation
        End Get
        Set(ByVal Value As String)
            common.Salutation = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return common.Title
        End Get
        Set(ByVal Value As String)
            common.Title = Value
        End Set
    End Property
    Public Property Phone() As String
        Get
            Return common.Phone
        End Get
        Set(ByVal Value As String)
            common.Phone = Value
        End Set
    End Property
    Public Property PhoneExt() As String
        Get
            Return common.PhoneExt
        End Get
        Set(ByVal Value As String)
            common.PhoneExt = Value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return common.Email
        End Get
        Set(ByVal Value As String)
            common.Email = Value
        End Set
    End Property
    Public Property Mobile() As String
        Get
            Return common.Mobile
        End Get
        Set(ByVal Value As String)
            common.Mobile = Value
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return common.Fax
        End Get
        Set(ByVal Value As String)
            common.Fax = Value
        End Set
    End Property
    ''' <summary>
    ''' The address parts are exposed read-only and flat, each read straight from the CLead address;
    ''' to change any of them, assign a whole TAddress through the Address property.
    ''' </summary>
    <PacketObjectProperty()> _
    Public ReadOnly Property Address1() As String
        Get
            Return common.Address.Address1
        End Get
    End Property
    <PacketObjectProperty()> _
    Public ReadOnly Property Address2() As String
        Get
            Return common.Address.Address2
        End Get
    End Property
    <PacketObjectProperty()> _
    Public ReadOnly Property City() As String
        Get
            Return common.Address.City
        End Get
    End Property
    <PacketObjectProperty()> _
    Public ReadOnly Property State() As String
        Get
            Return common.Address.State
        End Get
    End Property
    <PacketObjectProperty()> _
    Public ReadOnly Property Zip() As String
        Get
            Return common.Address.ZipCode
        End Get
    End Property
    <PacketObjectProperty()> _
    Public ReadOnly Property Country() As String
        Get
            Return common.Address.CountryCode
        End Get
    End Property
    <PacketObjectProperty()> _
    Public ReadOnly Property CountryName() As String
        Get
            Return common.Address.CountryName
        End Get
    End Property
    ''' <summary>
    ''' The getter builds a new TAddress from the CLead address on each read, so editing the
    ''' returned object does not change this lead; the changed address has to be assigned back
    ''' through the setter, which stores its ToCommon result.
    ''' </summary>
    Public Property Address() As WellaBex.DataLayer.TAddress
        Get
            Return TAddress.FromCommon(Me.common.Address)
        End Get
        Set(ByVal value As WellaBex.DataLayer.TAddress)
            Me.common.Address = value.ToCommon
        End Set
    End Property
    Public Property Website() As String
        Get
            Return common.Website
        End Get
        Set(ByVal Value As String)
            common.Website = Value
        End Set
    End Property
    ''' <summary>
    ''' This and the fields below that are declared on TLeads itself are not part of the CLead, so
    ''' replacing CommonObject leaves them unchanged.
    ''' </summary>
    Dim _Notes As String
    Public Property Notes() As String
        Get
            Return _Notes
        End Get
        Set(ByVal Value As String)
            _Notes = Value
        End Set
    End Property
    ''' <summary>
    ''' Left empty, this is saved as the default value by GetDbHelper, and in SelectAll it adds a
    ''' filter only when it has a value.
    ''' </summary>
    Dim _PreferredContactMode As Byte?
    Public Property PreferredContactMode() As Byte?
        Get
            Return _PreferredContactMode
        End Get
        Set(ByVal Value As Byte?)
            _PreferredContactMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Where the lead came from 
    ''' </summary>
    Dim _LeadSourceID As Guid
    Public Property LeadSourceID() As Guid
        Get
            Return _LeadSourceID
        End Get
        Set(ByVal Value As Guid)
            _LeadSourceID = Value
        End Set
    End Property

    Dim _CampaignID As Guid
    Public Property CampaignID() As Guid
        Get
            Return _CampaignID
        End Get
        Set(ByVal value As Guid)
            _CampaignID = value
        End Set
    End Property

    Dim _UniqueExternalID As String
    Public Property UniqueExternalID() As String
        Get
            Return _UniqueExternalID
        End Get
        Set(ByVal value As String)
            _UniqueExternalID = value
        End Set
    End Property
    Dim _AssignedUtc As Date?
    Public Property AssignedUtc() As Date?
        Get
            Return _AssignedUtc
        End Get
        Set(ByVal value As Date?)
            _AssignedUtc = value
        End Set
    End Property
    Public Property ClosedUtc() As Date?
        Get
            Return common.ClosedUtc
        End Get
        Set(ByVal Value As Date?)
            common.ClosedUtc = Value
        End Set
    End Property
    ''' <summary>
    ''' A CLead with no employee reads as Guid.Empty; the setter writes through CommonObject, which
    ''' returns the same CLead that the getter reads.
    ''' </summary>
    Public Property EmployeeID() As Guid
        Get
            Return common.EmployeeId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            Me.CommonObject.EmployeeId = Value
        End Set
    End Property
    Dim _LeadStageID As Guid
    Public Property LeadStageID() As Guid
        Get
            Return _LeadStageID
        End Get
        Set(ByVal Value As Guid)
            _LeadStageID = Value
        End Set
    End Property
    Dim _LeadQualityID As Guid
    Public Property LeadQualityID() As Guid
        Get
            Return _LeadQualityID
        End Get
        Set(ByVal Value As Guid)
            _LeadQualityID = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other identifiers here this one stays nullable; SelectAll filters on it whenever
    ''' it has a value, even Guid.Empty, while GetDbHelper saves Nothing as Guid.Empty.
    ''' </summary>
    Public Property LeadStatusID() As Guid?
        Get
            Return common.LeadStatusId
        End Get
        Set(ByVal Value As Guid?)
            common.LeadStatusId = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads Guid.Empty when the CLead has no contact, which SelectAll treats as no contact filter.
    ''' </summary>
    Public Property ContactID() As Guid
        Get
            Return common.ContactId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            common.ContactId = Value
        End Set
    End Property
    ''' <summary>
    ''' SelectAll always filters on the view mode from its criteria and never on this field of the
    ''' example lead; it is saved by GetDbHelper.
    ''' </summary>
    Dim _LeadViewModeID As Integer
    Public Property LeadViewModeID() As Integer
        Get
            Return _LeadViewModeID
        End Get
        Set(ByVal value As Integer)
            _LeadViewModeID = value
        End Set
    End Property
    ''' <summary>
    ''' When set on an example lead passed to SelectAll, each of its detail entries becomes one
    ''' EXISTS condition on ObjectDetailData.
    ''' </summary>
    Dim _ExtendedFieldSearchInfo As FindCriteriaWorker
    Public Property ExtendedFieldSearchInfo() As FindCriteriaWorker
        Get
            Return _ExtendedFieldSearchInfo
        End Get
        Set(ByVal value As FindCriteriaWorker)
            _ExtendedFieldSearchInfo = value
        End Set
    End Property
#Region "Queries"
    ''' <summary>
    ''' The left join returns a lead even when it has no Leads_Ext row; callers add their own
    ''' condition, and the aliases l and lx are what those conditions may refer to.
    ''' </summary>
    Private Shared ReadOnly SQL_SELECT As String = "SELECT l.*, lx.* From Leads l left join Leads_Ext lx on l.LeadID=lx.Ext_LeadID"
    ''' <summary>
    ''' Returns Nothing rather than running a query when no name, company, email or phone value is
    ''' given, so callers must check for Nothing; a lead source on its own narrows a search but
    ''' never starts one.
    ''' </summary>
    Public Shared Function SelectByName(ByVal companyName As String, ByVal email As String, ByVal phone As String, ByVal firstName As String, ByVal lastName As String, ByVal leadSourceID As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim select_condition As String = ""

            Dim condition_exists As Boolean = False
            If leadSourceID <> Guid.Empty Then
                db.AddParameter("@LeadSourceID", leadSourceID)
                db.AppendAnd(select_condition, "LeadSourceID=@LeadSourceID")
            End If
            ' Every non-empty argument adds one equality condition, and all conditions are joined
            ' with AND, so a row must match every value given.
            If Not String.IsNullOrEmpty(companyName) Then
                db.AddParameter("@CompanyName", companyName)
                db.AppendAnd(select_condition, "CompanyName=@CompanyName")
                condition_exists = True
            End If
            If Not String.IsNullOrEmpty(email) Then
                db.AddParameter("@Email", email)
                db.AppendAnd(select_condition, "Email=@Email")
                condition_exists = True
            End If
            ' One phone value is compared with both phone columns, so a number saved as either the
            ' main phone or the mobile matches.
            If Not String.IsNullOrEmpty(phone) Then
                db.AddParameter("@Phone", phone)
                db.AppendAnd(select_condition, "(Phone=@Phone or Mobile=@Phone)")
                condition_exists = True
            End If
            If Not String.IsNullOrEmpty(firstName) Then
                db.AddParameter("@FirstName", firstName)
                db.AppendAnd(select_condition, "FirstName=@FirstName")
                condition_exists = True
            End If
            If Not String.IsNullOrEmpty(lastName) Then
                db.AddParameter("@LastName", lastName)
                db.AppendAnd(select_condition, "LastName=@LastName")
                condition_exists = True
            ElseIf Not String.IsNullOrEmpty(firstName) Then
                db.AppendAnd(select_condition, "(LastName='' Or LastName is null)")
                condition_exists = True
            End If

            If condition_exists Then
                Return db.ExecuteReader(SQL_SELECT, select_condition)
            Else
                Return Nothing
            End If
        End Using
    End Function

    ''' <summary>
    ''' Builds one report query whose column list is fixed while its joins depend on the requested
    ''' fields, then reads the whole result into a DataTable. A query of Nothing includes every
    ''' join.
    ''' </summary>
    Public Shared Function SelectAllLeads(ByVal customFields As DAL.DatabaseFieldInfo(), ByVal query As IReportingParameters) As DataTable
        Dim userField1 As String = ""
        Dim userField2 As String = ""
        Using helper As New DatabaseHelper()
            Dim userFields As Dictionary(Of Integer, String) = helper.ReadUserDefinedFields(New Integer() {FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two})
            userField1 = userFields(FieldGroups.AccountTypes_One)
            userField2 = userFields(FieldGroups.AccountTypes_Two)
            If String.Equals(userField1, userField2, StringComparison.OrdinalIgnoreCase) Then
                userField2 &= "2"
            End If
            ' City, Country and CountryName show as Undefined when null, and LeadAge is the number
            ' of whole days between the last edit and the current UTC date.
            Dim select_commandTextSb As New StringBuilder("Leads.CompanyName, Leads.FirstName, Leads.LastName, Leads.Salutation, Leads.Title, Leads.Phone, Leads.PhoneExt, Leads.Email, Leads.Mobile, Leads.Fax, Leads.Address1, Leads.Address2,  case when Leads.city is null then 'Undefined' else Leads.City end AS City, case when Leads.Country is null then 'Undefined' else Leads.Country end AS Country, case when Leads.CountryName is null then 'Undefined' else Leads.CountryName end AS CountryName, Leads.website, Leads.Notes, Leads.CreationDate,  Leads.LastEditDate, DATEDIFF(DD, Leads.LastEditDate, GETUTCDATE()) AS LeadAge")
            Dim select_fromTextSb As New StringBuilder(" FROM [Leads] ")
            ' Custom columns are included for a missing query, a sample run, a request for CUSTOM
            ' or for any one custom field; HasField returning Nothing counts as requested, and the
            ' short-circuit keeps query from being read when it is Nothing.
            Dim includeCustom As Boolean = query Is Nothing OrElse query.Sample OrElse query.HasField("CUSTOM").GetValueOrDefault(True) OrElse customFields.Any(Function(x) query.HasField(x.Name).GetValueOrDefault(True))
            Dim customText As String = DatabaseHelper.DoSelect("Lead_", customFields, Not includeCustom)

            ' The extension table is joined only when custom fields are included, even though
            ' DoSelect may still return column text when they are not.
            If Not String.IsNullOrEmpty(customText) Then
                select_commandTextSb.Append(","c)
                select_commandTextSb.Append(customText)
                If includeCustom Then
                    select_fromTextSb.Append(" left join Leads_Ext on Leads.LeadID=Leads_Ext.Ext_LeadID")
                End If
            End If
            ' Each block below either adds a real column with its join or, when the report does
            ' not need that field, a constant under the same alias, so the table always has the
            ' same column names; keep the aliases identical in both branches when editing one.
            If query Is Nothing OrElse query.HasField("Campaigns_Name").GetValueOrDefault(True) Then
                select_commandTextSb.Append(", case when Campaigns.Name is null then 'Undefined' else Campaigns.Name end AS Campaigns_Name, Campaigns.Description AS Campaigns_Description")
                select_fromTextSb.Append(" left join Campaigns on Leads.CampaignID = Campaigns.CampaignID")
            Else
                ' create dummy placeholders
                select_commandTextSb.Append(",'Campaign' as Campaigns_Name, 'Campaign Description' as Campaigns_Description ")
            End If
            If query Is Nothing OrElse query.HasField("Quality").GetValueOrDefault(True) Then
                select_commandTextSb.Append(", case when Quality.Name is null then 'Undefined' else Quality.Name end AS Quality")
                select_fromTextSb.Append(" left join NamedObjects AS Quality on Leads.LeadQualityId = Quality.Id")
            Else
                ' create dummy placeholders
                select_commandTextSb.Append(",'Quality' as Quality")
            End If
            If query Is Nothing OrElse query.HasField("LeadSourceName").GetValueOrDefault(True) Then
                select_commandTextSb.Append(", case when Source.Name is null then 'Undefined' else Source.Name end AS LeadSourceName")
                select_fromTextSb.Append(" left join NamedObjects AS Source on Leads.LeadSourceId = Source.Id")
            Else
                ' create dummy placeholders
                select_commandTextSb.Append(",'LeadSource' as LeadSourceName")
            End If
            If query Is Nothing OrElse query.HasField("LeadStage").GetValueOrDefault(True) Then
                select_commandTextSb.Append(", case when Stage.Name is null then 'Undefined' else Stage.Name end AS LeadStage")
                select_fromTextSb.Append(" left join NamedObjects AS Stage on Leads.LeadStageId = Stage.Id")
            Else
                ' create dummy placeholders
                select_commandTextSb.Append(",'LeadStage' as LeadStage")
            End If
            ' The status label comes from NamedObjects, except that the status id tested in the
            ' CASE is always shown as New whatever the join finds.
            If query Is Nothing OrElse query.HasField("LeadStatus").GetValueOrDefault(True) Then
                select_commandTextSb.Append(", case when LeadStatusId='00000000-0000-0000-0000-000000000000' then 'New' else Status.Name end AS LeadStatus")
                select_fromTextSb.Append(" left join NamedObjects AS Status on Leads.LeadStatusId = Status.Id")
            Else
                ' create dummy placeholders
                select_commandTextSb.Append(",'LeadStatus' as LeadStatus")
            End If
            ' Owner is Undefined only when both the first and last name of the user are null.
            If query Is Nothing OrElse query.HasField("Owner").GetValueOrDefault(True) Then
                select_commandTextSb.Append(", case when (Users.FirstName is null and Users.LastName is null) then 'Undefined' else Users.FirstName + ' ' + Users.LastName end AS Owner")
                select_fromTextSb.Append(" left join Users on Leads.EmployeeId = Users.UserId")
            Else
                ' create dummy placeholders
                select_commandTextSb.Append(",'Owner' as Owner")
            End If
            Using select_command As CommandHelper = helper.CreateCommand(False)
                ' The FROM clause and its joins are appended only after every column has been
                ' added, because the column list and joins are built in separate builders.
                select_commandTextSb.Append(select_fromTextSb.ToString)
                Dim select_commandText As String = select_commandTextSb.ToString
                ' The reader is closed as soon as FillTable has copied the rows into the table
                ' named Leads.
                Using reader As ExclusiveDataReader = select_command.ExecuteReportQuery(select_commandText, query)
                    Return reader.FillTable("Leads")
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Combines a free-text search, an optional email requirement, an example lead, search criteria
    ''' and a list of owner ids into one AND-joined condition on the Leads query; crit is a
    ''' structure passed by value, so the changes made to it here never reach the caller.
    ''' </summary>
    Public Shared Function SelectAll(ByVal search As String, ByVal crit As TLeadSearchCriteria, ByVal advanced As TLeads, ByVal userIds As IEnumerable(Of Guid), ByVal requireEmail As Boolean) As ExclusiveDataReader
        Using select_command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim select_condition As String = ""
            ' The free-text search is applied to company, every name part, both phone columns and
            ' email through AddAndSplitLikeParameter.
            If Not String.IsNullOrEmpty(search) Then
                select_command.AddAndSplitLikeParameter( _
                    New String() {"l.CompanyName", "l.FirstName", "l.LastName", "l.MiddleName", "l.SuffixName", "l.PrefixName", "l.Phone", "l.Mobile", "l.Email"}, _
                    search, _
                    "search", _
                    select_condition)
            End If
            ' Rows with a null email and rows with an empty email are both left out.
            If requireEmail Then
                select_command.AppendAnd(select_condition, "Not l.Email is null and l.Email<>''")
            End If
            ' check for the old-style search object
            If advanced IsNot Nothing Then
                With advanced
                    If .ContactID <> Guid.Empty Then
                        select_command.AddParameter("@ContactID", .ContactID)
                        select_command.AppendAnd(select_condition, "ContactID=@ContactID")
                    End If
                    ' Each use of Address builds a fresh TAddress from the CLead, which is
                    ' harmless here because these lines only read it.
                    If Not String.IsNullOrEmpty(.Address.Address1) Then
                        select_command.AddLikeParameter("Address1", .Address.Address1, select_condition)
                    End If
                    If Not String.IsNullOrEmpty(.Address.Address2) Then
                        select_command.AddLikeParameter("Address2", .Address.Address2, select_condition)
                    End If
                    If Not String.IsNullOrEmpty(.Address.City) Then
                        select_command.AddLikeParameter("City", .Address.City, select_condition)
                    End If
                    If Not String.IsNullOrEmpty(.Address.Country) Then
                        select_command.AddParameter("@Country", .Address.Country)
                        select_command.AppendAnd(select_condition, "Country=@Country")
                    End If
                    If Not String.IsNullOrEmpty(.Address.CountryName) Then
                        select_command.AddParameter("@CountryName", .Address.CountryName)
                        select_command.AppendAnd(select_condition, "CountryName=@CountryName")
                    End If
                    If Not String.IsNullOrEmpty(.Address.Zip) Then
                        select_command.AddParameter("@Zip", .Address.Zip)
                        select_command.AppendAnd(select_condition, "Zip=@Zip")
                    End If
                    If Not String.IsNullOrEmpty(.Address.State) Then
                        select_command.AddParameter("@State", .Address.State)
                        select_command.AppendAnd(select_condition, "State=@State")
                    End If
                    ' Identifiers, email, fax, names, mobile and the country, state and zip values
                    ' must match exactly, while the address lines, city, notes, phone, extension,
                    ' title, company and website go through AddLikeParameter.
                    If Not String.IsNullOrEmpty(.Email) Then
                        select_command.AddParameter("@Email", .Email)
                        select_command.AppendAnd(select_condition, "Email=@Email")
                    End If
                    If Not String.IsNullOrEmpty(.Fax) Then
                        select_command.AddParameter("@Fax", .Fax)
                        select_command.AppendAnd(select_condition, "Fax=@Fax")
                    End If
                    If Not String.IsNullOrEmpty(.FirstName) Then
                        select_command.AddParameter("@FirstName", .FirstName)
                        select_command.AppendAnd(select_condition, "FirstName=@FirstName")
                    End If
                    If Not String.IsNullOrEmpty(.LastName) Then
                        select_command.AddParameter("@LastName", .LastName)
                        select_command.AppendAnd(select_condition, "LastName=@LastName")
                    End If
                    If Not String.IsNullOrEmpty(.MiddleName) Then
                        select_command.AddParameter("@MiddleName", .MiddleName)
                        select_command.AppendAnd(select_condition, "MiddleName=@MiddleName")
                    End If
                    If Not String.IsNullOrEmpty(.PrefixName) Then
                        select_command.AddParameter("@PrefixName", .PrefixName)
                        select_command.AppendAnd(select_condition, "PrefixName=@PrefixName")
                    End If
                    If Not String.IsNullOrEmpty(.SuffixName) Then
                        select_command.AddParameter("@SuffixName", .SuffixName)
                        select_command.AppendAnd(select_condition, "SuffixName=@SuffixName")
                    End If
                    If .EmployeeID <> Guid.Empty Then
                        select_command.AddParameter("@EmployeeID", .EmployeeID)
                        select_command.AppendAnd(select_condition, "EmployeeID=@EmployeeID")
                    End If
                    If .LeadQualityID <> Guid.Empty Then
                        select_command.AddParameter("@LeadQualityID", .LeadQualityID)
                        select_command.AppendAnd(select_condition, "LeadQualityID=@LeadQualityID")
                    End If
                    If Not String.IsNullOrEmpty(.Mobile) Then
                        select_command.AddParameter("@Mobile", .Mobile)
                        select_command.AppendAnd(select_condition, "Mobile=@Mobile")
                    End If
                    If Not String.IsNullOrEmpty(.Notes) Then
                        select_command.AddLikeParameter("Notes", .Notes, select_condition)
                    End If
                    If Not String.IsNullOrEmpty(.Phone) Then
                        select_command.AddLikeParameter("Phone", .Phone, select_condition)
                    End If

                    If Not String.IsNullOrEmpty(.PhoneExt) Then
                        select_command.AddLikeParameter("PhoneExt", .PhoneExt, select_condition)
                    End If

                    If Not String.IsNullOrEmpty(.Title) Then
                        select_command.AddLikeParameter("Title", .Title, select_condition)
                    End If
                    If Not String.IsNullOrEmpty(.CompanyName) Then
                        select_command.AddLikeParameter("CompanyName", .CompanyName, select_condition)
                    End If
                    If Not String.IsNullOrEmpty(.Website) Then
                        select_command.AddLikeParameter("Website", .Website, select_condition)
                    End If
                    ' Campaign, stage, status and source from the example lead are copied into
                    ' crit instead of being filtered here, so each is filtered only once below; a
                    ' stage or status from the example replaces any list crit held with a
                    ' single-id array.
                    If .CampaignID <> Guid.Empty Then
                        crit.CampaignID = .CampaignID
                    End If
                    If .LeadStageID <> Guid.Empty Then
                        crit.LeadStageID = New Guid() {.LeadStageID}
                    End If
                    If .LeadStatusID.HasValue Then
                        crit.LeadStatusID = New Guid() {.LeadStatusID.Value}
                    End If
                    If .LeadSourceID <> Guid.Empty Then
                        crit.LeadSourceID = .LeadSourceID
                    End If
                    If .PreferredContactMode.HasValue Then
                        select_command.AddParameter("@PreferredContactMode", .PreferredContactMode.Value)
                        select_command.AppendAnd(select_condition, "PreferredContactMode=@PreferredContactMode")
                    End If
                    If .ExtendedFieldSearchInfo IsNot Nothing Then
                        ' The counter gives each detail entry its own suffix, 1, 2, 3 and so on,
                        ' which GetSqlCriteria receives so the parameter names of separate entries
                        ' differ.
                        Dim i As Integer = 0
                        For Each extInfo As FindCriteriaDetailData In .ExtendedFieldSearchInfo.DetailDatas
                            i += 1
                            Dim sqlCriteria As String = .ExtendedFieldSearchInfo.GetSqlCriteria("ObjectDetailFieldId", extInfo, select_command, "d", i.ToString)
                            ' Each entry needs its own correlated EXISTS, so a lead matches only
                            ' if it has detail data satisfying every entry, not just one.
                            select_command.AppendAnd(select_condition, "exists (select * from ObjectDetailData d Where " & sqlCriteria & " and d.ParentID=l.LeadID)")
                        Next
                    End If
                End With
            End If
            If crit.CampaignID <> Guid.Empty Then
                select_command.AddParameter("@CampaignID", crit.CampaignID)
                select_command.AppendAnd(select_condition, "CampaignID=@CampaignID")
            End If
            If crit.LeadSourceID <> Guid.Empty Then
                select_command.AddParameter("@LeadSourceID", crit.LeadSourceID)
                select_command.AppendAnd(select_condition, "LeadSourceID=@LeadSourceID")
            End If
            DatabaseHelper.AppendWhereIDs(select_condition, "LeadStageID", crit.LeadStageID)
            DatabaseHelper.AppendWhereIDs(select_condition, "LeadStatusID", crit.LeadStatusID)
            ' The view mode filter is always added, and a criteria value of Nothing becomes 0, so
            ' leads with another view mode are returned only when that mode is asked for.
            select_command.AddParameter("@LeadViewModeID", crit.LeadViewModeID.GetValueOrDefault(0))
            select_command.AppendAnd(select_condition, "LeadViewModeID=@LeadViewModeID")
            ' The owner restriction comes last and is built from userIds through AppendWhereIDs,
            ' on the EmployeeID column.
            DatabaseHelper.AppendWhereIDs(select_condition, "EmployeeID", userIds)


            Return select_command.ExecuteReader(SQL_SELECT, select_condition)
        End Using
    End Function

    ''' <summary>
    ''' The condition on l.LeadID is built from the given ids by CollectWhereIds.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid)) As ExclusiveDataReader
        Using select_command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return select_command.ExecuteReader(SQL_SELECT, DatabaseHelper.CollectWhereIds("l.LeadID", ids))
        End Using
    End Function

    Public Shared Function SelectOne(ByVal id As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@id", id)
            ' The id is passed as a parameter rather than placed into the SQL text.
            Return db.ExecuteReader(SQL_SELECT + " WHERE l.LeadID=@id")
        End Using
    End Function

    ''' <summary>
    ''' Loads every saved column as a parameter on a new command set to the given mode; Update and
    ''' Insert call GetSql only after this method has added them all. A lead with an empty LeadID is
    ''' given a new Guid here, so this object carries its id from then on, even if the statement
    ''' later fails.
    ''' </summary>
    Private Function GetDbHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim db As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        db.SqlMode = mode
        If LeadID = Guid.Empty Then LeadID = Guid.NewGuid
        db.AddID("@LeadID", LeadID)
        db.AddParameter("@CompanyName", CompanyName, 64)
        db.AddParameter("@PrefixName", PrefixName)
        db.AddParameter("@FirstName", FirstName)
        db.AddParameter("@MiddleName", MiddleName)
        db.AddParameter("@LastName", LastName)
        db.AddParameter("@SuffixName", SuffixName)
        db.AddParameter("@Salutation", Salutation)
        db.AddParameter("@Title", Title)
        db.AddParameter("@Phone", Phone)
        db.AddParameter("@PhoneExt", PhoneExt)
        db.AddParameter("@Email", Email)
        db.AddParameter("@Mobile", Mobile)
        db.AddParameter("@Fax", Fax)
        ' The address columns are added from a TAddress built from the CLead address, with an
        ' empty prefix passed to AddParameters.
        db.AddParameters("", Me.Address)
        db.AddParameter("@Website", Website)
        db.AddParameter("@Notes", Notes)
        ' Nullable values with no value are saved as their defaults here, so PreferredContactMode
        ' is written as 0 and LeadStatusID as Guid.Empty; AssignedUtc and ClosedUtc are passed as
        ' nullable values.
        db.AddParameter("@PreferredContactMode", PreferredContactMode.GetValueOrDefault)
        db.AddParameter("@LeadSourceID", LeadSourceID)
        db.AddParameter("@CampaignID", CampaignID)
        db.AddParameter("@UniqueExternalID", UniqueExternalID)
        db.AddParameter("@AssignedUtc", AssignedUtc)
        db.AddParameter("@ClosedUtc", ClosedUtc)
        db.AddParameter("@EmployeeID", EmployeeID)
        db.AddParameter("@LeadStageID", LeadStageID)
        db.AddParameter("@LeadQualityID", LeadQualityID)
        db.AddParameter("@LeadStatusID", LeadStatusID.GetValueOrDefault)
        db.AddParameter("@ContactID", ContactID)
        db.AddParameter("@LeadViewModeID", LeadViewModeID)
        ' Only an insert sets CreationDate, so updates keep the original creation date; the two
        ' UtcNow reads in the insert branch are separate calls and can differ slightly.
        Select Case mode
            Case CommandSqlMode.Insert
                db.AddParameter("@CreationDate", Date.UtcNow)
                db.AddParameter("@LastEditDate", Date.UtcNow)
            Case CommandSqlMode.Update
                db.AddParameter("@LastEditDate", Date.UtcNow)
        End Select
        Return db
    End Function
    ''' <summary>
    ''' Returns the result that ExecuteNonQuery reports through result, and registers the change
    ''' with DataSyncHelper together with the parent item only when it is True.
    ''' </summary>
    Public Function Update(ByVal parentItem As WellaBex.CommonData.IContainsFields) As Boolean
        Dim result As Boolean = False
        Using db As CommandHelper = GetDbHelper(CommandSqlMode.Update)
            db.ExecuteNonQuery("UPDATE [Leads]  " & db.GetSql, CommandType.Text, result)
            ' The update is registered for sync when it succeeded.
            If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
            Return result
        End Using
    End Function
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IContainsFields) As Boolean
        Dim result As Boolean = False
        Using db As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
            ' ExecuteNonQuery is also given a function that runs Update with the same parent item;
            ' if it runs and succeeds, Update registers its own sync update, and this method still
            ' registers an insert when result is True.
            db.ExecuteNonQuery("Insert Into [Leads]  " & db.GetSql, Function() Me.Update(parentItem), result)
            ' The sync change is registered after the statement runs, when it succeeded.
            If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
            Return result
        End Using
    End Function
    ''' <summary>
    ''' Shared because it works from the id alone, so the sync registration below uses the type and
    ''' id instead of a lead instance.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Guid, ByVal args As DeleteArgs) As Boolean
        ' If the delete check refuses, the method returns False before any command is created. The
        ' helper is committed only after a successful row delete and the sync registration.
        Dim d As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not d.Allowed Then Return False
        Dim result As Boolean = False
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            db.AddParameter("@ID", id)
            db.ExecuteNonQuery("Delete From [Leads] Where LeadID=@ID", result)
            If result Then
                DataSyncHelper.RegisterDelete(GetType(TLeads), id)
                d.Commit(args)
            End If
            Return result
        End Using
    End Function
#End Region

    ''' <summary>
    ''' The interface member is private, so the id can be read only through IHasId; it is Guid.Empty
    ''' on a new lead until GetDbHelper assigns one.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return LeadID
        End Get
    End Property
End Class

''' <summary>
''' Holds the filters SelectAll applies besides the free-text and example-lead ones; as a structure
''' it is copied on each assignment or ByVal pass, so a caller's copy is never changed by SelectAll.
''' </summary>
Public Structure TLeadSearchCriteria
    Dim _CampaignID As Guid
    Public Property CampaignID() As Guid
        Get
            Return _CampaignID
        End Get
        Set(ByVal value As Guid)
            _CampaignID = value
        End Set
    End Property

    Dim _LeadSourceID As Guid
    Public Property LeadSourceID() As Guid
        Get
            Return _LeadSourceID
        End Get
        Set(ByVal value As Guid)
            _LeadSourceID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here makes SelectAll filter on view mode 0.
    ''' </summary>
    Dim _LeadViewModeID As System.Nullable(Of Integer)
    Public Property LeadViewModeID() As System.Nullable(Of Integer)
        Get
            Return _LeadViewModeID
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            _LeadViewModeID = value
        End Set
    End Property


    ''' <summary>
    ''' Stage and status take arrays so that one search can accept several ids; SelectAll passes
    ''' each array to AppendWhereIDs, and an example lead's single value replaces the whole array.
    ''' </summary>
    Dim _LeadStageID As Guid()
    Public Property LeadStageID() As Guid()
        Get
            Return _LeadStageID
        End Get
        Set(ByVal value As Guid())
            _LeadStageID = value
        End Set
    End Property

    Dim _LeadStatusID As Guid()
    Public Property LeadStatusID() As Guid()
        Get
            Return _LeadStatusID
        End Get
        Set(ByVal value As Guid())
            _LeadStatusID = value
        End Set
    End Property

End Structure
