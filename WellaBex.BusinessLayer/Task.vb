' Models a task or logged activity as a CSLA business object: it holds the task's fields, exposes
' them as change-notifying properties, and derives display text and dates from them. FetchObject
' fills a task from a Tasks row and FetchObjectFromActivity from an Activities row, another Task
' or an ITaskData; both write the backing fields directly and end with MarkOld. Saving runs
' through FillParameters into a TTasks record in DataPortal_Insert or DataPortal_Update, then
' UpdateChildren saves the attachments. Contact data is cached in _contact, read lazily from
' GlobalCache by contact and lead id, and cleared by the setters that change those ids. Date
' getters raise stored values below 1900-01-01 to that floor and keep the end from falling before
' the start.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports System.Linq
Imports Csla
Imports System.Text
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.ComponentModel
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports WellaBex.Integration.OutlookSync.UI
Imports System.Web.UI.WebControls
Imports WellaBex.Windows.ObjectFactories
Imports WellaBex.BusinessLayer.MyActivities

<Serializable(), ObjectType(KnownObjectType.Activity)> _
Partial Public NotInheritable Class Task
    Inherits ClarityObjectCsla(Of Task)
    Implements IDetailData, IObjectAttachmentsContainer, IConnectableObject, ITask, IDescriptors, IHasContactName, IHasContactData, IHasOwner, IInitializableWithAccountAndContact, IContactRefObject, IAccountRefObject

    ''' <summary>
    ''' The Status texts of a task (the Tasks.Status column); any other status is stored as in process.
    ''' </summary>
    Public Const STATUS_COMPLETED As String = "Completed"
    Public Const STATUS_INPROCESS As String = "In Process"

    ''' <summary>
    ''' Builds an outgoing meeting request from the current values. The subject is the composed
    ''' Subject property (contact, account and name), not the bare Name, and the notes become the
    ''' plain-text body.
    ''' </summary>
    Public Function CreateMeetingRequest() As MeetingRequest

        Dim result As New MeetingRequest
        result.Location = Me.Location
        result.Subject = Me.Subject
        result.Start = Me.StartDate
        result.End = Me.EndDate
        result.AllDayEvent = Me.AllDayEvent
        result.PlainBody = Me.Notes
        ' Attendees are set only when at least one associated address exists; with none,
        ' RequiredAttendees is left as MeetingRequest creates it.
        If Me.AssociatedEmails IsNot Nothing AndAlso Me.AssociatedEmails.Length > 0 Then
            result.RequiredAttendees = (From x In Me.AssociatedEmails
                                       Select New EmailRecipientInfo With {.Email = x}).ToArray
        End If
        ' A task with no activity type reads as Guid.Empty through GetValueOrDefault. Only an id
        ' equal to the known Meeting type produces a meeting request; every other type, and no
        ' type, produces a task request.
        If Me.ActivityTypeId.GetValueOrDefault = ActivityType.GetKnownType(ActivityKnownType.Meeting).ActivityTypeId Then
            result.RequestType = RequestType.Meeting
        Else
            result.RequestType = RequestType.Task
        End If
        Return result
    End Function

  ''' <summary>
  ''' Writes no state of its own to CSLA mobile serialization; only the base class state goes out.
  ''' </summary>
  Protected Overrides Sub OnGetState(ByVal info As Csla.Serialization.Mobile.SerializationInfo, ByVal mode As Csla.Core.StateMode)
    MyBase.OnGetState(info, mode)
  End Sub

    ''' <summary>
    ''' Maps the task to an integer. A meeting whose start falls from today's midnight up to, but
    ''' not including, the next midnight returns 100 before Priority is looked at. Otherwise "high"
    ''' in any case gives 3, "low" gives -1, and anything else, including "Medium" or an empty
    ''' value, gives 0. Example: a non-meeting with Priority "High" yields 3.
    ''' </summary>
    Public ReadOnly Property PriorityId As Integer
        Get

            ' When ActivityTypeId is Nothing, the nullable comparison is not True, so a task
            ' without a type never takes this branch.
            If Me.ActivityTypeId = TActivityType.ActivityTypeMeetingID _
                   AndAlso Me.StartDate >= Date.Today _
                   AndAlso Me.StartDate < Date.Today.AddDays(1) Then
                Return 100
            End If

            If Not String.IsNullOrEmpty(Me.Priority) Then
                Select Case Me.Priority.ToUpperInvariant
                    Case "HIGH"
                        Return 3
                    Case "LOW"
                        Return -1
                End Select
            End If

            ' not set
            Return 0

        End Get
    End Property

    ''' <summary>
    ''' The object is already a Task, so the conversion returns the instance itself.
    ''' </summary>
    Protected Overrides Function CoreConvert() As Task
        Return Me
    End Function

    ''' <summary>
    ''' True for the loading placeholder, and also while the attachments loader has not started or
    ''' is still running, so a real task reports loading until its attachments are available.
    ''' </summary>
    Public ReadOnly Property IsLoading As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading OrElse Not _attachmentsAsync.Initialized OrElse _attachmentsAsync.IsLoading
        End Get
    End Property

#Region " State Files "
    ''' <summary>
    ''' Notifies only on an actual change. It is read from the CampaignId column only when
    ''' TCampaigns.SupportRefs is set; otherwise it keeps its previous value.
    ''' </summary>
    Public Property CampaignId As Guid
        Get
            Return _campaignId
        End Get
        Set(value As Guid)
            If _campaignId <> value Then
                _campaignId = value
                PropertyHasChanged("CampaignId")
            End If
        End Set
    End Property
    Private _campaignId As Guid

    ''' <summary>
    ''' Hands LeadID to ILeadSubObject through a private member, so the interface and the public
    ''' property always agree.
    ''' </summary>
    Private ReadOnly Property ILeadSubObject_LeadID As Guid Implements ILeadSubObject.LeadID
        Get
            Return Me.LeadID
        End Get
    End Property

    Private _LeadID As Guid
    ''' <summary>
    ''' ContactInfo fetches by both _contactId and _LeadID, so changing the lead drops the cached
    ''' contact; the next read fetches it again.
    ''' </summary>
    Public Property LeadID() As Guid
        Get
            Return _LeadID
        End Get
        Set(value As Guid)
            If _LeadID <> value Then
                _LeadID = value
                _contact = Nothing
                PropertyHasChanged("LeadID")
            End If
        End Set
    End Property

    Private _caseID As Guid
    ''' <summary>
    ''' Object.Equals on two boxed Guids compares their values, so this behaves like a plain
    ''' inequality test.
    ''' </summary>
    Public Property CaseID() As Guid
        Get
            Return _caseID
        End Get
        Set(ByVal Value As Guid)
            If Not Object.Equals(_caseID, Value) Then
                _caseID = Value
                PropertyHasChanged("CaseID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Looked up in GlobalCache on every read rather than stored; an id with no named object gives
    ''' an empty string through GetName.
    ''' </summary>
    Public ReadOnly Property CategoryName1() As String
        Get
            Return GetName(GlobalCache.Instance.GetNamedObject(ObjectTypeID.ActivityCat1, Me.CategoryID1))
        End Get
    End Property

    Public ReadOnly Property CategoryName2() As String
        Get
            Return GetName(GlobalCache.Instance.GetNamedObject(ObjectTypeID.ActivityCat2, Me.CategoryID2))
        End Get
    End Property

    ''' <summary>
    ''' Turns a missing named object into "" so the category name properties never return Nothing.
    ''' </summary>
    Private Shared Function GetName(ByVal namedObject As NamedObject) As String
        If namedObject IsNot Nothing Then
            Return namedObject.Name
        Else
            Return ""
        End If
    End Function

    Private _category1ID As Guid
    ''' <summary>
    ''' The name property is derived from this id, so both notifications are raised to let bound
    ''' controls refresh the displayed name.
    ''' </summary>
    Public Property CategoryID1() As Guid
        Get
            Return _category1ID
        End Get
        Set(ByVal Value As Guid)
            If Not Object.Equals(_category1ID, Value) Then
                _category1ID = Value
                PropertyHasChanged("CategoryID1")
                PropertyHasChanged("CategoryName1")
            End If
        End Set
    End Property

    Private _category2ID As Guid
    ''' <summary>
    ''' Same pattern as CategoryID1: the id change also notifies CategoryName2.
    ''' </summary>
    Public Property CategoryID2() As Guid
        Get
            Return _category2ID
        End Get
        Set(ByVal Value As Guid)
            If Not Object.Equals(_category2ID, Value) Then
                _category2ID = Value
                PropertyHasChanged("CategoryID2")
                PropertyHasChanged("CategoryName2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Searches the name, notes, the three dates as long date strings, location, contact and
    ''' account. The raw date fields are used, so the 1900 floor the getters apply is skipped;
    ''' reading Contact and AccountName may trigger the lazy contact fetch.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        Return Me.ContainsText(text, _name, _notes, _startDate.ToLongDateString, _endDate.ToLongDateString, _completeDate.ToLongDateString, _location, Me.Contact, Me.AccountName)
    End Function

#End Region

    ''' <summary>
    ''' IsLog picks the Activities table over the Tasks table in DeleteTask, and it stops
    ''' DataPortal_Insert and DataPortal_Update from writing a Tasks record.
    ''' </summary>
    Public ReadOnly Property IsLog() As Boolean
        Get
            Return _islog
        End Get
    End Property
    Private _islog As Boolean

    ''' <summary>
    ''' Only this assembly and subclasses can set it. The fetch routines set it from the user's
    ''' contact list, and an exact copy takes it from its source.
    ''' </summary>
    Public Property AllowEdit() As Boolean
        Get
            Return _allowEdit
        End Get
        Protected Friend Set(ByVal value As Boolean)
            _allowEdit = value
        End Set
    End Property
    Private _allowEdit As Boolean

    ''' <summary>Gets Id of the Task from TTasks table, used as an index in the DB</summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property TaskID() As Guid Implements ITask.TaskID
        Get
            Return _taskId
        End Get
    End Property
    Private _taskId As Guid

    Friend TaskSequence As Integer
    ''' <summary>
    ''' Two lines: the NameText form, then the NoteText form.
    ''' </summary>
    Public Function QueryObjectHumanReadableName() As String Implements IConnectableObject.QueryObjectHumanReadableName
        Return NameText & Environment.NewLine & NoteText
    End Function
    ''' <summary>
    ''' Composes "contact (account) - name", with "(no subject)" standing in for an empty name.
    ''' Example: contact X, account Y, name "" gives "X (Y) - (no subject)". With no contact but
    ''' account Y and name Call, the text " (Y) - Call" is trimmed to "(Y) - Call". With neither
    ''' contact nor account, only the name or the placeholder comes back.
    ''' </summary>
    Public ReadOnly Property Subject() As String Implements ILeadSubject.Subject
        Get
            Dim contactAndAccount As String = Me.Contact
            Dim accName As String = AccountName
            If Not String.IsNullOrEmpty(accName) Then contactAndAccount &= " (" & accName & ")"

            Dim f As String = Name
            If String.IsNullOrEmpty(f) Then f = "(no subject)"
            If Not String.IsNullOrEmpty(contactAndAccount) Then Return (contactAndAccount & " - " & f).Trim()

            Return f
        End Get
    End Property
    ''' <summary>
    ''' The comparison runs on the value after BizUtils.AdjustValue with 128. VB string inequality
    ''' treats Nothing and "" as equal, so replacing one with the other raises no change.
    ''' </summary>
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 128)
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property
    Private _name As String

    ''' <summary>
    ''' BizUtils.IsSameAs decides whether the array changed. On a change both this property and
    ''' AssociatedEmailsFormatted are notified, since the formatted text is derived from the same
    ''' array.
    ''' </summary>
    Public Property AssociatedEmails() As String() Implements ITask.AssociatedEmails
        Get
            Return _associatedEmails
        End Get
        Set(ByVal value() As String)
            If Not BizUtils.IsSameAs(_associatedEmails, value) Then
                _associatedEmails = value
                PropertyHasChanged("AssociatedEmails")
                PropertyHasChanged("AssociatedEmailsFormatted")
            End If
            _associatedEmails = value
        End Set
    End Property
    Private _associatedEmails() As String
    ''' <summary>
    ''' The display form joins with ", ". The stored form in AssociatedEmailsInnerGet joins with ","
    ''' and gives Nothing when there is no array, so the column receives null instead of an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property AssociatedEmailsFormatted As String
        Get
            If _associatedEmails Is Nothing Then Return ""
            Return String.Join(", ", Me._associatedEmails)
        End Get
    End Property
    Private Function AssociatedEmailsInnerGet() As String
        If _associatedEmails Is Nothing Then Return Nothing
        Return String.Join(",", Me._associatedEmails)
    End Function
    ''' <summary>
    ''' Parses the stored text, splitting on commas and spaces, dropping blank pieces and trimming
    ''' the rest. Example: "a@x, b@y," gives two entries, "a@x" and "b@y". Blank or whitespace input
    ''' clears the array to Nothing. It writes the field without notification, which suits loading
    ''' from a row.
    ''' </summary>
    Public Sub AssociatedEmailsInnerSet(value As String)
        If String.IsNullOrWhiteSpace(value) Then
            _associatedEmails = Nothing
        Else
            Me._associatedEmails = (From x In value.Split(","c, " "c) Where Not String.IsNullOrWhiteSpace(x) Select x.Trim).ToArray
        End If
    End Sub

    ''' <summary>
    ''' Reads the assignee, or the creator when nobody is assigned. Setting Guid.Empty therefore
    ''' makes the owner fall back to the creator. The setter clears the cached user, and the
    ''' notification it raises is named after the AssignedToId alias.
    ''' </summary>
    Public Property OwnerId As Guid Implements ITask.OwnerId, IHasOwner.OwnerId
        Get
            If _assignedToId = Guid.Empty Then Return _creatorID
            Return _assignedToId
        End Get
        Set(value As Guid)
            If _assignedToId <> value Then
                _assignedToId = value
                _assignedUserInfo = Nothing
                PropertyHasChanged("AssignedToId")
            End If
        End Set
    End Property
    Private _assignedToId As Guid
    Private _assignedUserInfo As UserInfo

    ''' <summary>
    ''' Fetched on first read after the owner changes. A failing lookup is swallowed and leaves the
    ''' cache empty, so the next read tries again, and a Nothing result is not cached either.
    ''' </summary>
    Public ReadOnly Property AssignedToUser() As UserInfo
        Get
            If _assignedUserInfo Is Nothing And OwnerId <> Guid.Empty Then
                Try
                    _assignedUserInfo = GlobalCache.Instance.GetUserInfo(OwnerId)
                Catch
                End Try
            End If

            Return _assignedUserInfo
        End Get
    End Property

    ''' <summary>
    ''' The cached user is looked up again when its Id no longer matches _creatorID, because
    ''' SetCreatorID and the fetch routines change the id without clearing this cache.
    ''' </summary>
    Public ReadOnly Property CreatedByUser() As UserInfo
        Get
            If _createdUserInfo Is Nothing OrElse _createdUserInfo.Id <> Me._creatorID Then
                If _creatorID <> Guid.Empty Then
                    _createdUserInfo = GlobalCache.Instance.GetUserInfo(_creatorID)
                End If
            End If
            Return _createdUserInfo
        End Get
    End Property
    Private _createdUserInfo As UserInfo

    ''' <summary>
    ''' Falls back in steps: the assignee's full name; then the creator's full name; then the
    ''' creator id as text when no user is found. AssignedToUser is Nothing when both ids are empty,
    ''' since OwnerId then returns Guid.Empty.
    ''' </summary>
    Public ReadOnly Property AssignedTo() As String
        Get
            If AssignedToUser Is Nothing Then
                Dim ui = Me.CreatedByUser()
                If ui IsNot Nothing Then
                    Return ui.FullName
                End If
                Return _creatorID.ToString
            End If
            Return AssignedToUser.FullName
        End Get
    End Property

    Public ReadOnly Property CreatorID() As Guid
        Get
            Return _creatorID
        End Get
    End Property
    Private _creatorID As Guid

    ''' <summary>
    ''' Writes the creator directly: there is no change notification and the object is not marked
    ''' dirty.
    ''' </summary>
    Public Sub SetCreatorID(ByVal value As Guid)
        _creatorID = value
    End Sub

    ''' <summary>
    ''' Nothing is stored as an empty string. The fetch routines write _notes directly, so the value
    ''' can still be Nothing until this setter runs.
    ''' </summary>
    Public Property Notes() As String Implements ITask.Notes
        Get
            Return _notes
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _notes <> value Then
                _notes = value
                PropertyHasChanged("Notes")
            End If
        End Set
    End Property
    Private _notes As String

    ''' <summary>
    ''' Example: Name "Call", contact X, account Y gives "Call | X (Y)". With an empty name the
    ''' separator is left out, giving "X (Y)".
    ''' </summary>
    Public Property NameText As String Implements IAsActivityData.NameText
        Get
            Dim b As New StringBuilder(If(Me.Name, String.Empty).Trim)
            If b.Length > 0 Then b.Append(" "c).Append("|"c).Append(" "c)
            b.Append(Contact)

            Dim accName As String = AccountName()
            If Not String.IsNullOrEmpty(accName) Then b.AppendFormat(" ({0})", accName)

            Return b.ToString
        End Get
        Set(ByVal value As String)
            ' Undoes the getter's format. Text before the last "|" is kept when that bar sits
            ' after position 0, so "Call | X (Y)" sets Name to "Call". Otherwise every occurrence
            ' of the contact and of "(account)" is removed; "X (Y)" leaves an empty name. A bar at
            ' position 0 also takes this second path.
            If value IsNot Nothing Then
                Dim i As Integer = value.LastIndexOf("|"c)
                If i > 0 Then
                    value = value.Substring(0, i)
                Else
                    Dim s = Me.Contact
                    If s IsNot Nothing Then
                        s = s.Trim
                        If s.Length > 0 Then
                            value = value.Replace(s, "")
                        End If
                    End If
                    s = AccountName()
                    If Not String.IsNullOrEmpty(s) Then
                        s = s.Trim
                        If s.Length > 0 Then
                            value = value.Replace(String.Format("({0})", s), "")
                        End If
                    End If
                End If

                Me.Name = value.Trim()
            Else
                Me.Name = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: contact X, type "Call", notes "hi" gives three lines: "Contact: X", "Call", "Note:
    ''' hi". The "Contact: " prefix is always present, even when there is no contact.
    ''' </summary>
    Public ReadOnly Property NoteText As String Implements IAsActivityData.NoteText
        Get
            Dim b As New StringBuilder("Contact: ") : b.Append(Contact)

            If Not String.IsNullOrEmpty(Me.ActivityTypeName) Then
                b.AppendLine()
                b.Append(Me.ActivityTypeName)
            End If

            ' Notes is Nothing until it is first set; blank notes add no line.
            If Not String.IsNullOrWhiteSpace(Me.Notes) Then
                b.AppendLine()
                b.Append("Note: ").Append(Me.Notes)
            End If

            Return b.ToString()
        End Get
    End Property



    ''' <summary>
    ''' Nothing becomes an empty string. PriorityId recognises only High and Low, and activities
    ''' loaded through SetDefaultFieldsAfterActivity get "Medium".
    ''' </summary>
    Public Property Priority() As String
        Get
            Return _priority
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _priority <> value Then
                _priority = value
                PropertyHasChanged("Priority")
            End If
        End Set
    End Property
    Private _priority As String

    ''' <summary>
    ''' Only "Completed" is kept as given, and it stamps CompleteDate with the local time. Any other
    ''' value is replaced by "In Process" and CompleteDate is reset to 1900-01-01, which the
    ''' completion properties read as no date. Example: setting "Deferred" stores "In Process".
    ''' CompleteDate is set through its property, so its notification comes before Status's.
    ''' </summary>
    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            If _status <> value Then
                If value = Task.STATUS_COMPLETED Then
                    CompleteDate = Date.Now
                Else
                    value = Task.STATUS_INPROCESS
                    CompleteDate = New Date(1900, 1, 1)
                End If
                _status = value
                PropertyHasChanged("Status")
            End If
        End Set
    End Property
    Private _status As String

    ''' <summary>
    ''' Wraps a time of day for display and binding. D holds the time and IsSet tells a real time
    ''' apart from "none". Comparisons use only D; the IConvertible members support conversion to
    ''' DateTime, Double, Decimal and String, and throw NotSupportedException for every integral,
    ''' Boolean, Char and Single conversion.
    ''' </summary>
    Private Structure TimeFmt
        Implements IFormattable, IComparable, IComparable(Of TimeFmt), IConvertible
        Public D As Date
        Public IsSet As Boolean
        ''' <summary>
        ''' Gives an empty string for an unset value and the short time pattern "t" for a set one.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Me.IsSet Then Return D.ToString("t") Else Return ""
        End Function
        ''' <summary>
        ''' Formats D whatever IsSet says, using the short time pattern when no format is given.
        ''' </summary>
        Private Function ToString1(format As String, formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
            If String.IsNullOrEmpty(format) Then format = "t"
            Return D.ToString(format, formatProvider)
        End Function
        Private Overloads Function CompareTo(other As TimeFmt) As Integer Implements System.IComparable(Of TimeFmt).CompareTo
            Return D.CompareTo(other.D)
        End Function
        ''' <summary>
        ''' A Date or another TimeFmt compares against its date value; any other object, including
        ''' Nothing, compares as the default Date.
        ''' </summary>
        Private Overloads Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim x As Date
            If TypeOf obj Is Date Then
                x = CDate(obj)
            ElseIf TypeOf obj Is TimeFmt Then
                x = (DirectCast(obj, TimeFmt)).D
            Else
                x = Nothing
            End If
            Return D.CompareTo(x)

        End Function
        Private Overloads Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.DateTime
        End Function
        Private Function ToBoolean(provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            Throw New NotSupportedException()
        End Function
        Private Function ToByte(provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Throw New NotSupportedException()
        End Function
        Private Function ToChar(provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Throw New NotSupportedException()
        End Function
        Private Overloads Function ToDateTime(provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return D
        End Function
        ''' <summary>
        ''' Both numeric conversions use the OLE Automation date of D.
        ''' </summary>
        Private Function ToDecimal(provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return CType(D.ToOADate, Decimal)
        End Function
        Private Overloads Function ToDouble(provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return D.ToOADate
        End Function
        Private Function ToInt16(provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Throw New NotSupportedException()
        End Function
        Private Function ToInt32(provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Throw New NotSupportedException()
        End Function
        Private Function ToInt64(provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Throw New NotSupportedException()
        End Function
        Private Function ToSByte(provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Throw New NotSupportedException()
        End Function
        Private Function ToSingle(provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Throw New NotSupportedException()
        End Function
        Private Overloads Function ToString(provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return ToString1("", provider)
        End Function
        ''' <summary>
        ''' Only Date and Double are supported targets; any other type throws NotSupportedException.
        ''' </summary>
        Private Overloads Function ToType(conversionType As System.Type, provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            If conversionType Is GetType(Date) Then
                Return ToDateTime(provider)
            ElseIf conversionType Is GetType(Double) Then
                Return ToDouble(provider)
            Else
                Throw New NotSupportedException()
            End If
        End Function
        Private Overloads Function ToUInt16(provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Throw New NotSupportedException()
        End Function
        Private Overloads Function ToUInt32(provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Throw New NotSupportedException()
        End Function
        Private Overloads Function ToUInt64(provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Throw New NotSupportedException()
        End Function
    End Structure

    ''' <summary>
    ''' A stored value below 1900-01-01, including the default Date, is raised to that floor and
    ''' written back without notification, so an unset start reads as 1900-01-01.
    ''' </summary>
    Public Property StartDate() As Date
        Get
            Dim d As New Date(1900, 1, 1)
            If _startDate < d Then
                _startDate = d
            End If
            Return _startDate
        End Get
        Set(ByVal value As Date)
            If _startDate <> value Then
                ' A midnight start after 2000 on an event that is not all-day is traced as a
                ' warning, with the caller's stack trace, because the time was probably dropped.
                ' The value is still stored.
                If value.TimeOfDay.TotalMilliseconds = 0 AndAlso value.Year > 2000 _
                    AndAlso Not Me.AllDayEvent Then
                    Trace.TraceWarning("StartDate timeofday lost: {0} {1}", value, New StackTrace)
                End If
                _startDate = value
                PropertyHasChanged("StartDate")
            End If
        End Set
    End Property
    Private _startDate As Date

    ''' <summary>
    ''' Returns only the hour and minute of EndDate, placed on DateTime's first day, with seconds
    ''' dropped. Example: an end at 14:35:20 gives 14:35. All-day events, and dates still at the
    ''' 1900 floor, give an unset TimeFmt.
    ''' </summary>
    Public ReadOnly Property EndTime As IFormattable
        Get
            If Not AllDayEvent Then
                Dim d = Me.EndDate
                If d.Year > 1900 Then
                    Dim t = New TimeFmt
                    t.D = New Date().AddHours(d.Hour).AddMinutes(d.Minute)
                    t.IsSet = True
                    Return t
                End If
            End If
            Return New TimeFmt
        End Get
    End Property

    ''' <summary>
    ''' Same as EndTime, but taken from StartDate; the floor check works because StartDate never
    ''' returns a year below 1900.
    ''' </summary>
    Public ReadOnly Property StartTime As IFormattable
        Get
            If Not AllDayEvent Then
                Dim d = StartDate
                If d.Year > 1900 Then
                    Dim t = New TimeFmt
                    t.D = New Date().AddHours(d.Hour).AddMinutes(d.Minute)
                    t.IsSet = True
                    Return t
                End If
            End If
            Return New TimeFmt
        End Get
    End Property

    ''' <summary>
    ''' Formats through IFormattable with the short time pattern; a Nothing provider means the
    ''' current culture is used.
    ''' </summary>
    Public ReadOnly Property StartTimeStr As String
        Get
            Return Me.StartTime.ToString("t", Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Only the date part is returned. Any date in 1900 or earlier, which includes the floor value,
    ''' reads as Nothing.
    ''' </summary>
    Public Overloads ReadOnly Property StartDateNull() As Date?
        Get
            Dim d As Date = StartDate
            If d.Year <= 1900 Then Return Nothing
            Return d.Date
        End Get
    End Property

    ''' <summary>
    ''' The True argument makes any use of this member a compile error, not just a warning.
    ''' </summary>
    <Obsolete("Use StartDate instead", True)>
    Public Overloads ReadOnly Property StartDateString() As Date
        Get
            Return StartDate
        End Get
    End Property

    ''' <summary>
    ''' For all-day events only. When the span from start to end is a whole number of days, the end
    ''' is pulled back one minute to the last minute of the previous day. Example: start 00:00, end
    ''' 00:00 the next day gives an exact 1-day span, so the end becomes 23:59 on the start day. A
    ''' span of 1 day 3 hours is left alone. A zero span lands one minute before the start, and the
    ''' EndDate setter then raises it back to the start.
    ''' </summary>
    Private Function FixAllDayEventEndDate(ByVal value As Date) As Date
        If Me.AllDayEvent Then
            ' If value does not have any timepart
            Dim d As TimeSpan = value.Subtract(StartDate)
            If d = TimeSpan.FromDays(d.Days) Then
                value = value.Subtract(TimeSpan.FromMinutes(1))
            End If
        End If
        Return value
    End Function

    ''' <summary>
    ''' The getter raises the value to the 1900 floor and then to the raw start, writing both
    ''' corrections back without notification.
    ''' </summary>
    Public Property EndDate() As Date
        Get
            Dim d As New Date(1900, 1, 1)
            If _endDate < d Then
                _endDate = d
            End If
            ' end date cannot be less than start date
            If _endDate < _startDate Then
                _endDate = _startDate
            End If
            Return _endDate
        End Get
        Set(ByVal value As Date)
            ' The setter applies the all-day adjustment first and then the start bound. Example:
            ' with the start at 10:00, setting 09:00 stores 10:00.
            If _endDate <> value Then
                value = FixAllDayEventEndDate(value)
                If value < StartDate Then value = StartDate
                _endDate = value
                PropertyHasChanged("EndDate")
            End If
        End Set
    End Property
    Private _endDate As Date

    ''' <summary>
    ''' Date part only; Nothing for any end in 1900 or earlier.
    ''' </summary>
    Public Overloads ReadOnly Property EndDateNull() As Date?
        Get
            Dim d As Date = EndDate
            If d.Year <= 1900 Then Return Nothing
            Return d.Date
        End Get
    End Property

    <Obsolete("Use EndDate instead", True)>
    Public Overloads ReadOnly Property EndDateString() As Date
        Get
            Return EndDate
        End Get
    End Property

    ''' <summary>
    ''' An alias of EndDate, so a due date set here goes through the same all-day adjustment and
    ''' start bound.
    ''' </summary>
    Public Property DueDate As Date
        Get
            Return Me.EndDate
        End Get
        Set(value As Date)
            Me.EndDate = value
        End Set
    End Property

    ''' <summary>
    ''' The "g" pattern gives the short date and short time in the current culture.
    ''' </summary>
    Public ReadOnly Property DueDateString() As String
        Get
            Return DueDate.ToString("g")
        End Get
    End Property

    ''' <summary>
    ''' For meetings the stored value is ignored and EndDate is returned. Otherwise the stored value
    ''' is raised to the 1900 floor. The setter stores any value as given.
    ''' </summary>
    Public Property CompleteDate() As Date
        Get
            If IsMeeting Then
                Return EndDate
            End If
            Dim d As New Date(1900, 1, 1)
            If _completeDate < d Then
                _completeDate = d
            End If
            Return _completeDate
        End Get
        Set(ByVal value As Date)
            If _completeDate <> value Then
                _completeDate = value
                PropertyHasChanged("CompleteDate")
            End If
        End Set
    End Property
    Private _completeDate As Date

    ''' <summary>
    ''' The completion date under the name activities and the screens use (same as CompleteDate).
    ''' </summary>
    Public Property CompletedDate() As Date
        Get
            Return CompleteDate
        End Get
        Set(ByVal value As Date)
            CompleteDate = value
        End Set
    End Property

    ''' <summary>
    ''' Uses 1970 as the cut-off, not 1900, so the 1900-01-01 value written by the Status setter
    ''' reads as Nothing. Unlike CompletedDateNull, the full date and time is returned.
    ''' </summary>
    Public ReadOnly Property CompletedDateNullable() As Date?
        Get
            If IsMeeting Then
                Return EndDateNull
            End If
            If _completeDate.Year < 1970 Then
                Return Nothing
            End If
            Return _completeDate
        End Get
    End Property

    ''' <summary>
    ''' True only when Status equals the "Completed" constant; an empty or Nothing status counts as
    ''' not completed.
    ''' </summary>
    Public ReadOnly Property IsCompleted() As Boolean Implements IAsActivityData.IsCompleted
        Get
            Return Status = STATUS_COMPLETED
        End Get
    End Property

    ''' <summary>
    ''' For non-meetings, a date comes back only when the status is completed and the date is after
    ''' 1900, and only its date part is returned.
    ''' </summary>
    Public ReadOnly Property CompletedDateNull() As Date? Implements IAsActivityData.InnerGetCompleted
        Get
            If IsMeeting Then
                Return EndDateNull
            End If
            If Me.IsCompleted Then
                Dim d As Date = CompleteDate
                If d.Year <= 1900 Then Return Nothing
                Return d.Date
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Empty for any completion in 1970 or earlier; meetings show their end instead.
    ''' </summary>
    Public ReadOnly Property CompletedDateString() As String
        Get
            If IsMeeting Then
                Return EndDate.ToString("g")
            End If
            If _completeDate.Year <= 1970 Then Return ""
            Return _completeDate.ToString("g")
        End Get
    End Property

    ''' <summary>
    ''' Guid.Empty is exposed as Nothing, and a Nothing value is stored as Guid.Empty, so setting
    ''' Nothing on an untyped task changes nothing. A real change drops the cached activity type and
    ''' also notifies IsCalendar, because IsCalendarFixed depends on the type.
    ''' </summary>
    Public Property ActivityTypeId() As Guid?
        Get
            If _activityTypeId.Equals(Guid.Empty) Then Return Nothing
            Return _activityTypeId
        End Get
        Set(value As Guid?)
            If _activityTypeId <> value.GetValueOrDefault Then
                _activityTypeId = value.GetValueOrDefault
                _activityType = Nothing
                PropertyHasChanged("ActivityTypeId")
                PropertyHasChanged("IsCalendar")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The raw id, giving Guid.Empty rather than Nothing. The setter goes through ActivityTypeId,
    ''' so the cache reset and notifications still happen.
    ''' </summary>
    Public Property ActivityTypeGuid() As Guid
        Get
            Return _activityTypeId
        End Get
        Set(ByVal value As Guid)
            ActivityTypeId = value
        End Set
    End Property
    Private _activityTypeId As Guid

    ''' <summary>
    ''' ActivityTypeGuid and OwnerId under the names the Application's task form and calendar read.
    ''' </summary>
    Public Property ActivityTypeIdGuid() As Guid
        Get
            Return ActivityTypeGuid
        End Get
        Set(ByVal value As Guid)
            ActivityTypeGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Reads OwnerId, so it returns the creator when nobody is assigned, even though the database
    ''' column holds only the assignee.
    ''' </summary>
    Public Property AssignedToId() As Guid
        Get
            Return OwnerId
        End Get
        Set(ByVal value As Guid)
            OwnerId = value
        End Set
    End Property

    ''' <summary>
    ''' Creation (kept in UTC) in local time, as the task form shows it.
    ''' </summary>
    Public Overrides ReadOnly Property CreationLocal() As Date
        Get
            Return Creation.ToLocalTime()
        End Get
    End Property
    ''' <summary>
    ''' The activity type of _activityTypeId, looked up on first use.
    ''' </summary>
    Private _activityType As ActivityType
    ''' <summary>
    ''' Set on the ..loading.. placeholder only.
    ''' </summary>
    Private _isLoading As Boolean

    ''' <summary>
    ''' Loaded from the TimeZoneID column only when TTasks.TimeZoneSupported; otherwise it keeps its
    ''' previous value.
    ''' </summary>
    Public Property TimeZoneID() As Guid
        Get
            Return _timeZoneID
        End Get
        Set(ByVal Value As Guid)
            If _timeZoneID <> Value Then
                _timeZoneID = Value
                PropertyHasChanged("TimeZoneID")
            End If
        End Set
    End Property
    Private _timeZoneID As Guid

    ' ID of the object which created this task
    Public ReadOnly Property SourceObjectID As Guid
        Get
            Return _sourceObjectID
        End Get
    End Property
    Private _sourceObjectID As Guid

    ''' <summary>
    ''' ObjectTypeID converts to and from Guid, as the CType calls here and in SetSource and
    ''' FillParameters require.
    ''' </summary>
    Public ReadOnly Property SourceObjectTypeID As ObjectTypeID
        Get
            Return CType(_sourceObjectTypeID, ObjectTypeID)
        End Get
    End Property
    Private _sourceObjectTypeID As Guid

    ''' <summary>
    ''' Passes the moniker's id and its type, converted to a Guid, to the overload below.
    ''' </summary>
    Public Sub SetSource(source As IObjectMoniker)
        SetSource(source.Id, CType(source.ObjectTypeId, Guid))
    End Sub

    ''' <summary>
    ''' Sets the source without notification. For a lead source, when no contact is set yet, the
    ''' lead's contact is copied from GlobalCache; _contactId is written directly, so ContactId's
    ''' notification and cache reset do not run.
    ''' </summary>
    Public Sub SetSource(parentId As Guid, typeId As Guid)
        _sourceObjectID = parentId : _sourceObjectTypeID = typeId
        If Me._contactId = Guid.Empty AndAlso _sourceObjectTypeID = ObjectTypeID.LeadID AndAlso Me._sourceObjectID <> Guid.Empty Then
            ' lead task: get contactid from lead
            Dim lead = GlobalCache.Instance.FetchActiveLead(_sourceObjectID)
            If lead IsNot Nothing AndAlso lead.ContactID <> Guid.Empty Then
                Me._contactId = lead.ContactID
            End If
        End If
    End Sub

    ''' <summary>
    ''' The meeting type returns "Meeting" without a lookup. Any other type is looked up once and
    ''' cached in _activityType. A failing lookup is swallowed and returns "", and because nothing
    ''' was cached the next read tries again.
    ''' </summary>
    Public ReadOnly Property ActivityTypeName() As String Implements IAsActivityData.ActivityTypeName
        Get
            If _activityTypeId.Equals(Meetings.ActivityTypeMeetingID) Then
                Return "Meeting"
            End If
            Try
                If _activityType Is Nothing Then
                    _activityType = GlobalCache.Instance.GetActivityTypes.GetItem(_activityTypeId)
                End If
            Catch ex As Exception

            End Try

            If _activityType Is Nothing Then Return ""


            Return _activityType.Name
        End Get
    End Property

    ''' <summary>
    ''' Asks for full contact information by default.
    ''' </summary>
    Public Function GetContactData() As IContactData
        Return GetContactData(ContactDataMode.FullInfo)
    End Function
    ''' <summary>
    ''' In FullInfo mode a cached contact without full information is discarded, so ContactInfo
    ''' fetches it again. Other modes return whatever is cached.
    ''' </summary>
    Public Function GetContactData(mode As ContactDataMode) As IContactData Implements IHasContactData.GetContactData
        If mode = ContactDataMode.FullInfo _
            AndAlso Me._contact IsNot Nothing _
            AndAlso Not Me._contact.HasFullInfo _
            Then
            ' force refetch
            Me._contact = Nothing
        End If
        Return Me.ContactInfo
    End Function
    ''' <summary>
    ''' Fetches by both contact and lead id on first use. A Nothing result is not cached, so later
    ''' reads try again.
    ''' </summary>
    Private ReadOnly Property ContactInfo As IContactData
        Get
            If Me._contact Is Nothing Then

                Me._contact = GlobalCache.Instance.FetchActiveContactData(Me._contactId, Me._LeadID, True)

            End If
            Return Me._contact
        End Get
    End Property

    ''' <summary>
    ''' Changing the contact drops the cached contact data, so the next read of Contact, Phone or
    ''' any other contact member fetches it again.
    ''' </summary>
    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal Value As Guid)
            If _contactId <> Value Then
                _contactId = Value
                _contact = Nothing
                PropertyHasChanged("ContactId")
            End If
        End Set
    End Property
    Private ReadOnly Property IContactRefObject_ContactId() As Guid Implements IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property
    Private _contactId As Guid

    ''' <summary>
    ''' Gives "" when no contact data can be found, so Subject, NameText and NoteText can append it
    ''' unconditionally.
    ''' </summary>
    Public ReadOnly Property Contact() As String
        Get
            Dim contactData = Me.ContactInfo
            If contactData Is Nothing Then Return ""
            Return contactData.ContactName.GetFullName
        End Get
    End Property


    ''' <summary>
    ''' Phone, Email and Mobile read straight from ContactInfo, so the first of them to be read
    ''' triggers the lazy fetch.
    ''' </summary>
    Public ReadOnly Property Phone() As String Implements ILeadSubject.Phone
        Get
            Return Me.ContactInfo.Phone
        End Get
    End Property

    Public ReadOnly Property Email() As String Implements ILeadSubject.Email
        Get
            Return Me.ContactInfo.Email
        End Get
    End Property


    Public ReadOnly Property Mobile() As String Implements ILeadSubject.Mobile
        Get
            Return Me.ContactInfo.Mobile
        End Get
    End Property

    Public ReadOnly Property CompanyName() As String Implements ILeadSubject.CompanyName
        Get
            Return AccountName()
        End Get
    End Property

    ''' <summary>
    ''' The account name is the company name held in the contact data, whether it came from the
    ''' reader's account or lead columns or from GlobalCache.
    ''' </summary>
    Public ReadOnly Property AccountName() As String
        Get
            Return Me.ContactInfo.CompanyName
        End Get
    End Property

    ''' <summary>
    ''' Takes the account id from the contact data when that data implements IAccountRefObject.
    ''' Otherwise it fetches the contact record by ContactId, and it gives Guid.Empty when neither
    ''' source has one.
    ''' </summary>
    Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            Dim c = Me.ContactInfo
            If c IsNot Nothing AndAlso TypeOf c Is IAccountRefObject Then Return DirectCast(c, IAccountRefObject).AccountId
            If Me.ContactId <> Guid.Empty Then
                Dim contactItem = GlobalCache.Instance.FetchActiveContact(Me.ContactId, False)
                If contactItem IsNot Nothing Then
                    c = contactItem
                    Return contactItem.AccountId
                End If
            End If
            Return Guid.Empty
        End Get
    End Property

    ''' <summary>
    ''' The comparison runs on the value after BizUtils.AdjustValue with 255.
    ''' </summary>
    Public Property Location() As String
        Get
            Return _location
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 255)
            If _location <> value Then
                _location = value
                PropertyHasChanged("Location")
            End If
        End Set
    End Property
    Private _location As String

    ''' <summary>
    ''' The combined form stored in the Recurrence column: the pattern, then "///" and the
    ''' recurrence id when an id is set.
    ''' </summary>
    Private Property _recurrence As String
        Get
            Dim ss As String = __recurrencePattern
            If Me.__recurrenceID <> Guid.Empty Then
                Return ss & "///" & Me.__recurrenceID.ToString
            Else
                Return ss
            End If
        End Get
        Set(ByVal value As String)
            ' The text is split at the last "///" only when what follows parses as a Guid.
            ' Example: "P///" followed by a Guid gives pattern "P" and that id; "a///b" stays
            ' whole as the pattern with an empty id. Nothing sets the pattern to Nothing and the
            ' id to Guid.Empty. No notifications are raised, so loading and copying use this
            ' member.
            Dim i As Integer = If(value Is Nothing, -1, value.LastIndexOf("///"))
            Dim id As Guid = Guid.Empty
            If i >= 0 AndAlso Guid.TryParse(value.Substring(i + 3), id) Then
                __recurrencePattern = value.Substring(0, i)
            Else
                __recurrencePattern = value
            End If
            __recurrenceID = id
        End Set
    End Property
    Private __recurrencePattern As String

    ''' <summary>
    ''' Nothing becomes an empty string. It shares its backing field with the combined _recurrence
    ''' value.
    ''' </summary>
    Public Property RecurrencePattern() As String
        Get
            Return __recurrencePattern
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If __recurrencePattern <> value Then
                __recurrencePattern = value
                PropertyHasChanged("RecurrencePattern")
            End If
        End Set
    End Property

    Public Property RecurrenceID() As Guid
        Get
            Return Me.__recurrenceID
        End Get
        Set(ByVal value As Guid)
            If value <> Me.__recurrenceID Then
                Me.__recurrenceID = value
                PropertyHasChanged("RecurrenceID")
            End If
        End Set
    End Property
    Private __recurrenceID As Guid

    ''' <summary>
    ''' The getter always returns "". The setter compares against the combined form and writes
    ''' through _recurrence, which splits the text into pattern and id, but only "Recurrence" is
    ''' notified, not RecurrencePattern or RecurrenceID.
    ''' </summary>
    Public Property Recurrence() As String
        Get
            Return "" ' inner implementation, to be used for now if at all
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If Not value.Equals(_recurrence) Then
                _recurrence = value
                PropertyHasChanged("Recurrence")
            End If
        End Set
    End Property

    ''' <summary>
    ''' An integer category stored in its own CategoryId column, apart from the Guid-based
    ''' CategoryID1 and CategoryID2.
    ''' </summary>
    Public Property CategoryId() As Integer
        Get
            Return _categoryId
        End Get
        Set(ByVal value As Integer)
            If _categoryId <> value Then
                _categoryId = value
                PropertyHasChanged("CategoryId")
            End If
        End Set
    End Property
    Private _categoryId As Integer

    ''' <summary>
    ''' Switching the flag on trims the end through FixAllDayEventEndDate, then stores it through
    ''' the EndDate setter, which runs the same adjustment again. The second pass changes nothing,
    ''' because the trimmed span is no longer whole days. Example: 00:00 to 00:00 the next day
    ''' becomes 00:00 to 23:59 the same day. Switching the flag off leaves the end as it is.
    ''' </summary>
    Public Property AllDayEvent() As Boolean
        Get
            Return _allDayEvent
        End Get
        Set(ByVal Value As Boolean)
            If _allDayEvent <> Value Then
                _allDayEvent = Value
                PropertyHasChanged("AllDayEvent")
                ' User just set 'all day event' flag, so let's adjust the end date as well
                If Value Then
                    EndDate = FixAllDayEventEndDate(EndDate)
                End If
            End If
        End Set
    End Property
    Private _allDayEvent As Boolean

    ''' <summary>
    ''' Meetings are always calendar items; Nothing means the stored flag decides.
    ''' </summary>
    Public ReadOnly Property IsCalendarFixed As Boolean?
        Get
            If Me._activityTypeId = Meetings.ActivityTypeMeetingID Then Return True
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the flag even for a meeting, but the getter ignores it while the type is
    ''' the meeting type.
    ''' </summary>
    Public Property IsCalendar() As Boolean
        Get
            Dim f = Me.IsCalendarFixed
            If f Is Nothing Then Return Me._isCalendar Else Return f.Value
        End Get
        Set(ByVal value As Boolean)
            If _isCalendar <> value Then
                _isCalendar = value
                PropertyHasChanged("IsCalendar")
            End If
        End Set
    End Property
    Private _isCalendar As Boolean

    Public Property RemEnabled() As Boolean
        Get
            Return _remEnabled
        End Get
        Set(ByVal value As Boolean)
            If _remEnabled <> value Then
                _remEnabled = value
                PropertyHasChanged("RemEnabled")
            End If
        End Set
    End Property
    Private _remEnabled As Boolean

    ''' <summary>
    ''' Stored as whole minutes; CInt rounds to the nearest whole number, and halves go to the even
    ''' one. Example: 90 seconds (1.5 minutes) is stored as 2, while 150 seconds (2.5 minutes) is
    ''' stored as 2.
    ''' </summary>
    Public Property RemInterval() As TimeSpan
        Get
            Return TimeSpan.FromMinutes(_remInterval)
        End Get
        Set(ByVal value As TimeSpan)
            If TimeSpan.FromMinutes(_remInterval).Equals(value) = False Then
                _remInterval = CInt(value.TotalMinutes)
                PropertyHasChanged("RemInterval")
            End If
        End Set
    End Property
    Private _remInterval As Integer

    Public ReadOnly Property ImageIndex() As Integer
        Get
            Return 1
        End Get
    End Property

    'compatibility
    Public ReadOnly Property IsInProcess() As Boolean
        Get
            Return Me.Status <> STATUS_COMPLETED
        End Get
    End Property

    ''' <summary>
    ''' Setting True makes the task a meeting and a calendar item. Setting False clears the type
    ''' only when it is currently the meeting type; other types are left alone, and the stored
    ''' calendar flag is kept.
    ''' </summary>
    Public Property IsMeeting() As Boolean
        Get
            Return _activityTypeId = Meetings.ActivityTypeMeetingID
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.ActivityTypeId = Meetings.ActivityTypeMeetingID
                Me.IsCalendar = True
            ElseIf ActivityTypeId = Meetings.ActivityTypeMeetingID Then
                ActivityTypeId = Guid.Empty
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the task itself as its own detail data.
    ''' </summary>
    Public ReadOnly Property DetailDatas() As Object
        Get
            Return Me
        End Get
    End Property

#Region " Object Business Rules "

    ''' <summary>
    ''' None of the rule hooks adds a rule, so the CheckRules run after a fetch has no rules of this
    ''' class to evaluate.
    ''' </summary>
    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()
        ' empty
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Authorization Rules "
    ''' <summary>
    ''' Fetching is always allowed; the setter discards the value.
    ''' </summary>
    Protected Friend Overrides Property OkToDataFetch() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property
#End Region

#Region " Private Fields "

    ''' <summary>
    ''' Filled from the reader's contact or lead columns during a fetch, or lazily from GlobalCache
    ''' by ContactInfo; ContactId and LeadID clear it when they change.
    ''' </summary>
    Private _contact As IContactData

#End Region


#Region " Construction "

    ''' <summary>
    ''' The ..loading.. placeholder a list shows while its tasks load.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        _isLoading = True
        _name = data
        ' Marking the placeholder as a child and as old keeps it from being treated as a new task
        ' that needs saving.
        Me.MarkAsChild()
        Me.MarkOld(True)
    End Sub

    ''' <summary>
    ''' Forces creation through the shared factory methods or the data portal.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' A child task read from a row of the Tasks table, or of the Activities table when isActivity.
    ''' </summary>
    Private Sub New(ByVal reader As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid), ByVal isActivity As Boolean, ByVal fillRecords As FillRecordParameters)
        ' The task is marked as a child before it is filled; both fill routines end by marking it
        ' old.
        Me.MarkAsChild()
        If isActivity Then
            FetchObjectFromActivity(reader, userContactList, Nothing, fillRecords)
        Else
            FetchObject(reader, userContactList, Nothing, fillRecords)
        End If
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' With an ITaskData source, the activity fill copies that source's fields, including its
    ''' AllowEdit and id, into a new child task, which is then marked old. Fields that ITaskData
    ''' lacks, such as location, priority and status, keep their defaults.
    ''' </summary>
    Public Shared Function Copy(source As ITaskData) As Task
        Dim t As New Task
        t.MarkAsChild()
        t.FetchObjectFromActivity(Nothing, DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId), source, FillRecordParameters.Full)
        Return t
    End Function

    ''' <summary>
    ''' Rounds the current time up to the next whole ten minutes, drops seconds and milliseconds,
    ''' and sets a 30-minute slot. Example: 14:23:45 becomes 14:23:00; 23 mod 10 is 3, so 7 minutes
    ''' are added, giving 14:30 to 15:00. At 14:20:10 the remainder is 0 and 10 minutes are added,
    ''' giving 14:30. The fields are written directly, with no notification and no all-day
    ''' adjustment.
    ''' </summary>
    Public Sub SetNewDates()
        Dim d As Date = Date.Now
        Dim minutes As Integer = d.Minute Mod 10
        d = New Date(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0)
        _startDate = d.AddMinutes(10 - minutes)

        _endDate = _startDate.AddMinutes(30)
    End Sub


    ''' <summary>
    ''' The RunLocal create handler for ChildCriteria marks the task as a child, makes the current
    ''' user the creator and sets the default dates.
    ''' </summary>
    Public Shared Function NewChildTask() As Task
        Return Csla.DataPortal.Create(Of Task)(New ChildCriteria(Guid.NewGuid))
    End Function

    ''' <summary>
    ''' A new root task with a fresh Guid as its id, the current user as creator and the default
    ''' dates. Its create handler has no RunLocal attribute, so it runs wherever the data portal is
    ''' configured to run.
    ''' </summary>
    Public Shared Function NewTask() As Task
        Return Csla.DataPortal.Create(Of Task)(New Criteria(Guid.NewGuid, False))
    End Function

    ''' <summary>
    ''' Guid.Empty is rejected. The given id becomes the TaskID of the new, unsaved task.
    ''' </summary>
    Public Shared Function NewTaskByID(taskID As Guid) As Task
        If taskID.Equals(Guid.Empty) Then
            Throw New ArgumentException("taskID")
        End If
        Return Csla.DataPortal.Create(Of Task)(New Criteria(taskID, False))
    End Function

    ''' <summary>
    ''' Guid.Empty is rejected. The RootCriteria handler sets only the contact and the creator, so
    ''' the dates stay unset and read as the 1900 floor.
    ''' </summary>
    Public Shared Function NewTask(contactId As Guid) As Task
        If contactId.Equals(Guid.Empty) Then
            Throw New ArgumentException("contactId")
        End If
        Return Csla.DataPortal.Create(Of Task)(New RootCriteria(contactId))
    End Function

    ''' <summary>
    ''' A child task built from the current row of a Tasks reader.
    ''' </summary>
    Friend Shared Function GetTask(reader As SafeExclusiveDataReader, userContactList As HashSet(Of Guid), fillRecords As FillRecordParameters) As Task
        Return New Task(reader, userContactList, False, fillRecords)
    End Function

    ''' <summary>
    ''' The ids among ids that belong to stored tasks.
    ''' </summary>
    Public Shared Function Exists(ByVal ids As IEnumerable(Of Guid)) As Guid()
        ' The ids are turned into an array first, so the sequence is enumerated only once.
        Return TTasks.SelectExists(ids.ToArray())
    End Function

    ''' <summary>
    ''' Wraps one id in a set and tests whether that id comes back.
    ''' </summary>
    Public Shared Function Exists(ByVal id As Guid) As Boolean
        Dim l As New HashSet(Of Guid)
        l.Add(id)
        Return Exists(l).Contains(id)
    End Function

    ''' <summary>
    ''' Matches on content, not on id: activity type (Nothing as Guid.Empty), contact, name, the
    ''' floored start date and status are passed to TTasks.Exists.
    ''' </summary>
    Public Shared Function Exists(ByVal a As Task) As Boolean
        Dim t As New TTasks
        With t
            .ActivityTypeId = a.ActivityTypeId.GetValueOrDefault
            .ContactId = a.ContactId
            .Name = a.Name
            .StartDate = a.StartDate
            .Status = a.Status
        End With
        Return t.Exists
    End Function

    ''' <summary>
    ''' A child task built from the current row of an Activities reader.
    ''' </summary>
    Friend Shared Function GetTaskFromActivity(reader As SafeExclusiveDataReader, userContactList As HashSet(Of Guid), fillRecord As FillRecordParameters) As Task
        Return New Task(reader, userContactList, True, fillRecord)
    End Function

    ''' <summary>
    ''' The filled TTasks record is the fetch criteria, handled by the TTasks overload of
    ''' DataPortal_Fetch. When no row matches, that handler leaves the id empty, which is mapped
    ''' here to Nothing, and a DataException also gives Nothing.
    ''' </summary>
    Public Shared Function GetTask(ByVal subject As String, ByVal startDate As Date, ByVal activityTypeId As Guid, ByVal contactId As Guid) As Task
        Try
            Dim a As New TTasks
            a.Name = subject
            a.StartDate = startDate
            a.ActivityTypeId = activityTypeId
            a.ContactId = contactId
            Dim b As Task = Csla.DataPortal.Fetch(Of Task)(a)

            If b IsNot Nothing Then
                If b.IsNew OrElse b.TaskID = Guid.Empty Then
                    Return Nothing
                End If
            End If
            Return b
        Catch ex As DataException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' When no row is found, the fetch empties _taskId, so the mismatch test turns a missing task
    ''' into Nothing.
    ''' </summary>
    Public Shared Function GetTask(ByVal taskId As Guid) As Task
        Dim taskItem As Task = Csla.DataPortal.Fetch(Of Task)(New Criteria(taskId, False))
        If taskItem IsNot Nothing Then
            If taskItem.TaskID <> taskId Then Return Nothing
        End If
        Return taskItem
    End Function

    ''' <summary>
    ''' IsLog makes DataPortal_Delete remove the row from Activities instead of Tasks.
    ''' </summary>
    Public Shared Sub DeleteTask(ByVal task As Task)
        Csla.DataPortal.Delete(New Criteria(task.TaskID, task.IsLog))
    End Sub

    ''' <summary>
    ''' Given a Task source, both branches copy that task's fields (the activity fill hands a Task
    ''' source to CopyFieldsFrom too) and return True. Without a source, the task's own row is read
    ''' again, from Activities for meetings and from Tasks otherwise, using the current user's
    ''' contact list for the edit right. False means the row was not found and the fields were left
    ''' unchanged.
    ''' </summary>
    Public Overrides Function Refresh(sourceObject As Object, options As RefreshObjectOptions) As Boolean
        Dim t As Task
        If sourceObject IsNot Nothing AndAlso TypeOf sourceObject Is Task Then
            t = CType(sourceObject, Task)
            If Me.IsMeeting Then
                Me.FetchObjectFromActivity(Nothing, Nothing, t, FillRecordParameters.Full)

            Else
                ' fetch object
                Me.FetchObject(Nothing, Nothing, t, FillRecordParameters.Full)

            End If
            Return True
        Else
            Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
            If Me.IsMeeting Then
                Using dr As New SafeExclusiveDataReader(TActivities.SelectOne(_taskId))
                    If dr.Read Then
                        FetchObjectFromActivity(dr, userContactList, Nothing, FillRecordParameters.Full)
                        Return True
                    End If
                End Using
            Else
                Using dr As New SafeExclusiveDataReader(TTasks.SelectOne(_taskId, True))
                    If dr.Read Then
                        FetchObject(dr, userContactList, Nothing, FillRecordParameters.Full)
                        Return True
                    End If
                End Using
            End If

        End If
        Return False
    End Function

#End Region

#Region " Protected Methods "
    ''' <summary>
    ''' Carries a generated id to the RunLocal child create handler.
    ''' </summary>
    Protected Class ChildCriteria
        Public Sub New(ByVal taskId As Guid)
            Me.TaskId = taskId
        End Sub

        Public TaskId As Guid
        Public Name As String
    End Class

    ''' <summary>
    ''' IsLog chooses the Activities table over the Tasks table when deleting.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public Sub New(ByVal taskId As Guid, ByVal isActivity As Boolean)
            Me.TaskId = taskId
            Me.IsLog = isActivity
        End Sub

        Public TaskId As Guid
        Public IsLog As Boolean
        Public Name As String
    End Class

    ''' <summary>
    ''' Carries only the contact for a task created from a contact.
    ''' </summary>
    Protected Class RootCriteria
        Public Sub New(ByVal contactId As Guid)
            Me.ContactId = contactId
        End Sub

        Public ContactId As Guid
    End Class

    ''' <summary>
    ''' RunLocal makes CSLA run this create on the client, without a trip through the data portal.
    ''' </summary>
    <RunLocal()>
    Protected Overloads Sub DataPortal_Create(ByVal criteria As ChildCriteria)
        Me.MarkAsChild()
        _creatorID = ConnectionManager.UserId
        SetNewDates()

    End Sub

    ''' <summary>
    ''' The id from the criteria is kept, so the task already has its id before it is first saved.
    ''' </summary>
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        _taskId = criteria.TaskId
        _creatorID = ConnectionManager.UserId
        SetNewDates()
    End Sub

    <RunLocal()>
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _contactId = criteria.ContactId
        _creatorID = ConnectionManager.UserId
    End Sub

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Only the first row is used. The current user's contact list decides AllowEdit. When no row
    ''' comes back, _taskId is emptied, which GetTask checks.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Using dr As New SafeExclusiveDataReader(TTasks.SelectOne(criteria.TaskId, True))
            If dr.Read Then
                FetchObject(dr, userContactList, Nothing, FillRecordParameters.Full)
                Me.ValidationRules.CheckRules()
            Else
                _taskId = Guid.Empty
            End If
        End Using
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As TTasks)
        Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        ' The record's SelectMatch gives the query; an empty result leaves the id empty so GetTask
        ' can return Nothing, and only the first match is read.
        Using dr As New SafeExclusiveDataReader(criteria.SelectMatch)
            If dr.Read = False Then
                _taskId = Guid.Empty
                Return
            End If

            FetchObject(dr, userContactList, Nothing, FillRecordParameters.Full)
            Me.ValidationRules.CheckRules()
        End Using
    End Sub

    ''' <summary>
    ''' The contact columns are tried first. When BizUtils.IsEmpty finds them all empty, the lead
    ''' columns are used instead. When both are empty, the cache is set to Nothing, so ContactInfo
    ''' later fetches from GlobalCache.
    ''' </summary>
    Private Sub FetchContactFromReader(ByVal dr As SafeExclusiveDataReader)
        Dim tmpData As New ContactData

        tmpData.CompanyName = dr.GetOptionalField("AccountName")
        tmpData.ContactName = dr.GetContactName("Contact")
        tmpData.Phone = dr.GetOptionalField("ContactPhone")
        tmpData.Email = dr.GetOptionalField("ContactEmail")
        tmpData.Mobile = dr.GetOptionalField("ContactMobile")
        If BizUtils.IsEmpty(tmpData) Then
            tmpData = New ContactData
            tmpData.CompanyName = dr.GetOptionalField("LeadCompanyName")
            tmpData.ContactName = dr.GetContactName("Lead")
            tmpData.Phone = dr.GetOptionalField("LeadPhone")
            tmpData.Email = dr.GetOptionalField("LeadEmail")
            tmpData.Mobile = dr.GetOptionalField("LeadMobile")
        End If

        If Not BizUtils.IsEmpty(tmpData) Then
            _contact = tmpData
        Else
            _contact = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Gives an activity-based task an empty location, a completed status and Medium priority, then
    ''' marks it old; the fields are written directly, so no notifications or CompleteDate stamping
    ''' happen.
    ''' </summary>
    Private Sub SetDefaultFieldsAfterActivity()
        _location = ""
        _status = Task.STATUS_COMPLETED
        _priority = "Medium"
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Copies every field of another task into this one and marks it old.
    ''' </summary>
    Public Sub FetchObject(ByVal sourceObject As Task)
        FetchObject(Nothing, Nothing, sourceObject, FillRecordParameters.Full)
    End Sub

    ''' <summary>
    ''' Fills the task from a row of the Activities table (a logged activity or meeting shown as a
    ''' task), or from another task or activity (source) when one is given. The task is marked old.
    ''' </summary>
    Private Sub FetchObjectFromActivity(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid), ByVal source As Object, ByVal fillRecords As FillRecordParameters)
        ' A Task source is copied field by field. An ITaskData source sets only the fields it
        ' carries, and the others keep their current values.
        If TypeOf source Is Task Then
            CopyFieldsFrom(DirectCast(source, Task))
        ElseIf TypeOf source Is ITaskData Then
            Dim data = DirectCast(source, ITaskData)
            _taskId = data.Id
            _activityTypeId = data.ActivityTypeID
            _activityType = Nothing
            _contactId = data.ContactId
            _creatorID = data.CreatorID
            _assignedToId = data.OwnerId
            _name = data.Name
            _notes = data.Notes
            _startDate = data.StartDate
            _endDate = data.EndDate
            _completeDate = data.CompleteDate
            _LeadID = data.LeadID
            _sourceObjectID = data.SourceObjectID
            _sourceObjectTypeID = data.SourceObjectTypeID
            _creationDate = data.CreationDate
            Me.AllowEdit = data.AllowEdit
            _associatedEmails = data.AssociatedEmails
        Else
            ' The reader branch. FillIds controls the id and ownership columns, and FillRecord
            ' controls the data columns, so a partial fill leaves the other group unchanged.
            _taskId = dr.GetGuid("ActivityId")
            If fillRecords.FillIds Then
                _activityTypeId = dr.GetGuid("ActivityTypeId")
                _contactId = dr.GetGuid("ContactId")
                ' The owner column may hold a Guid or its text; the owner created the activity.
                If Not dr.IsDBNull("Owner") Then
                    Dim owner As Object = dr.GetValue("Owner")
                    If TypeOf owner Is Guid Then
                        _creatorID = DirectCast(owner, Guid)
                    ElseIf TypeOf owner Is String Then
                        ' When the text does not parse, TryParse sets _creatorID to Guid.Empty.
                        Guid.TryParse(CStr(owner), _creatorID)
                    End If
                End If
                ' The same edit rule as for a task row: no contact list, a visible contact, the
                ' user's own activity, or no contact at all.
                If userContactList Is Nothing Then
                    Me.AllowEdit = True
                Else
                    ' Unlike the Tasks-row rule, which checks the assignee, this grants editing
                    ' when the current user is the activity's creator.
                    Me.AllowEdit = userContactList.Contains(_contactId) OrElse ConnectionManager.UserId.Equals(_creatorID) OrElse _contactId = Guid.Empty
                End If
            End If
            If fillRecords.FillRecord Then
                ' A row without a contact uses its ConvertedContactId column when leads are
                ' supported.
                If _contactId = Guid.Empty AndAlso TLeads.Supported Then
                    _contactId = dr.GetGuid("ConvertedContactId")
                End If
                _name = dr.GetString("Description")
                _notes = dr.GetString("Notes")
                _startDate = dr.GetDateTime("StartDate")
                _completeDate = dr.GetDateTime("CompletedDate")
                ' An activity has one date: it starts and ends then.
                _endDate = _startDate
                ' The status text is stored as read; it does not go through the Status setter, so
                ' it is not reduced to the two constants.
                _status = dr.GetString("Status")
                If TActivities.SourceObjectSupported Then
                    _sourceObjectID = dr.GetGuid("SourceObjectID")
                    _sourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
                End If
                _creationDate = dr.GetDateTimeUtc("CreationDate")
                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
                If TCases.Supported Then
                    _caseID = dr.GetGuid("CaseID")
                End If
                If TCampaigns.SupportRefs Then
                    _campaignId = dr.GetGuid("CampaignId")
                End If
            End If
        End If
        ' Marked old whatever the source, so the filled task is updated rather than inserted when
        ' it is saved.
        MarkOld(True)
    End Sub


    ''' <summary>
    ''' Same shape as FetchObjectFromActivity, for a Tasks row or a Task source.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid), ByVal sourceObject As Task, ByVal fillRecords As FillRecordParameters)

        If sourceObject Is Nothing Then

            _taskId = dr.GetGuid("TaskId")

            If fillRecords.FillIds Then

                ' The AssignedToId column fills the assignee and the OwnerId column fills the
                ' creator; the OwnerId property then falls back from the first to the second.
                _assignedToId = dr.GetGuid("AssignedToId")
                _activityTypeId = dr.GetGuid("ActivityTypeId")
                _contactId = dr.GetGuid("ContactId")
                _creatorID = dr.GetGuid("OwnerId")
                If userContactList Is Nothing Then
                    Me.AllowEdit = True
                Else
                    ' Editing is allowed when there is no contact list, when the contact is one
                    ' the user can see, when the user is the assignee, or when there is no
                    ' contact.
                    Me.AllowEdit = userContactList.Contains(_contactId) OrElse ConnectionManager.UserId.Equals(_assignedToId) OrElse _contactId = Guid.Empty

                End If
            End If

            If fillRecords.FillRecord Then
                If _contactId = Guid.Empty AndAlso TLeads.Supported Then
                    _contactId = dr.GetGuid("ConvertedContactID")
                End If
                _name = dr.GetString("Name")
                _notes = dr.GetString("Notes")
                _startDate = dr.GetDateTime("StartDate")
                _endDate = dr.GetDateTime("EndDate")
                _completeDate = dr.GetDateTime("CompleteDate")
                _location = dr.GetString("Location")
                _status = dr.GetString("Status")
                _priority = dr.GetString("Priority")
                _categoryId = dr.GetInt32("CategoryId")
                ' The combined column is split into recurrence pattern and recurrence id by the
                ' _recurrence setter.
                _recurrence = dr.GetString("Recurrence")
                _allDayEvent = dr.GetBoolean("AllDayEvent")
                _isCalendar = dr.GetBoolean("IsCalendar")
                _remEnabled = dr.GetBoolean("ReminderEnabled")
                _remInterval = dr.GetInt32("ReminderInterval")

                ' The contact data built from the row's columns replaces any cached contact.
                FetchContactFromReader(dr)

                ' Optional columns are read only when the table supports them; otherwise the
                ' fields keep their previous values, which matters when Refresh reloads an
                ' existing task.
                If TTasks.SourceObjectSupported Then
                    _sourceObjectID = dr.GetGuid("SourceObjectID")
                    _sourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
                End If
                If TTasks.TimeZoneSupported Then
                    _timeZoneID = dr.GetGuid("TimeZoneID")
                End If

                _creationDate = dr.GetDateTimeUtc("CreationDate")
                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")

                If TCases.Supported Then
                    _caseID = dr.GetGuid("CaseID")
                    _category1ID = dr.GetGuid("CategoryId1")
                    _category2ID = dr.GetGuid("CategoryId2")

                End If
                If TLeads.Supported Then
                    _LeadID = dr.GetGuid("LeadID")
                End If
                If TCampaigns.SupportRefs Then
                    _campaignId = dr.GetGuid("CampaignId")
                End If
                If TTasks.AssociatedEmailsSupported Then
                    ' Parsed into the address array without notification.
                    AssociatedEmailsInnerSet(dr.GetString("AssociatedEmails"))
                End If
            End If

        Else
            CopyFieldsFrom(sourceObject)
        End If
        MarkOld(True)
    End Sub


    ''' <summary>
    ''' Copies every stored field. ExactCopy also takes the id, the creation date and the edit
    ''' right; DifferentInternalIdAndName keeps this task's id and gives the copied name a unique
    ''' form through FindUniqueCopyName. Other modes keep this task's id. The cached contact and the
    ''' associated addresses are not copied.
    ''' </summary>
    Protected Overrides Sub CopyFieldsFrom(source As Task, ByVal mode As DuplicateObjectMode)

        With source
            'old, keep the order of fields
            _assignedToId = ._assignedToId
            _creatorID = ._creatorID
            _activityTypeId = ._activityTypeId
            _contactId = ._contactId
            _name = ._name
            _notes = ._notes
            _startDate = ._startDate
            _endDate = ._endDate
            _completeDate = ._completeDate
            _location = ._location
            _status = ._status
            _priority = ._priority
            _categoryId = ._categoryId
            _recurrence = ._recurrence
            _allDayEvent = ._allDayEvent
            _isCalendar = ._isCalendar
            _remEnabled = ._remEnabled
            _remInterval = ._remInterval
            _sourceObjectID = .SourceObjectID
            _sourceObjectTypeID = CType(.SourceObjectTypeID, Guid)
            _timeZoneID = ._timeZoneID
            _caseID = ._caseID
            _category1ID = ._category1ID
            _category2ID = ._category2ID
            _LeadID = ._LeadID
            _campaignId = source._campaignId

            Select Case mode
                Case DuplicateObjectMode.ExactCopy
                    _taskId = ._taskId
                    _creationDate = ._creationDate
                    Me.AllowEdit = ._allowEdit
                Case DuplicateObjectMode.DifferentInternalIdAndName
                    _name = FindUniqueCopyName(_name)

            End Select
        End With

        ' Runs after the mode switch, so every mode takes the source's creation and last-edit
        ' dates.
        _creationDate = source._creationDate
        _lastEditDate = source._lastEditDate
    End Sub


    Protected Overrides Sub DataPortal_Insert()
        ' insert is called only when creating a child task for activities only
        Dim ex As Exception
        Try
            ' A log task writes nothing here. Otherwise the table record is filled and inserted,
            ' and the object adopts the TaskId the record holds afterwards.
            If IsLog = False Then
                Dim taskTable As New TTasks
                FillParameters(taskTable)
                taskTable.Insert(Me)
                _taskId = taskTable.TaskId
            End If
            ex = Nothing
        Catch ex1 As Exception
            ' A failed insert is rethrown, so the attachments are not saved and OnSaved is not
            ' raised.
            Throw
        End Try
        ' Attachments are saved after the task row exists; OnSaved gets a Nothing error on
        ' success.
        UpdateChildren()
        OnSaved(Me, ex, Nothing)
    End Sub

    ''' <summary>
    ''' Same as the plain insert, but the new row is also linked to the given action plan before the
    ''' id is read back.
    ''' </summary>
    Protected Overloads Sub DataPortal_Insert(actionPlanId As Guid)
        Dim ex As Exception
        Try
            If IsLog = False Then
                Dim taskTable As New TTasks
                FillParameters(taskTable)
                taskTable.Insert(Me)
                taskTable.InsertAssignedToActionPlan(actionPlanId)
                _taskId = taskTable.TaskId
            End If
            ex = Nothing
        Catch ex1 As Exception
            Throw
        End Try
        UpdateChildren()
        OnSaved(Me, ex, Nothing)
    End Sub

    ''' <summary>
    ''' Attaches the task to the contact before it is saved.
    ''' </summary>
    Friend Sub Insert(contact As Contact)
        _contactId = contact.ContactId
        SaveObject()
    End Sub

    ''' <summary>
    ''' The plan's owner becomes the creator before the insert, and the task is marked clean
    ''' afterwards.
    ''' </summary>
    Friend Sub Insert(actionPlan As ActionPlan)
        _creatorID = actionPlan.OwnerId
        DataPortal_Insert(actionPlan.ActionPlanId)
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim ex As Exception
        Try
            ' Only the task's own dirty state decides whether the row is written; a change to
            ' attachments alone skips the Tasks update but still saves the attachments through
            ' UpdateChildren.
            If IsLog = False AndAlso MyBase.IsDirty Then
                Dim taskTable As New TTasks
                FillParameters(taskTable)
                taskTable.Update(Me)
            End If
            ex = Nothing
        Catch ex1 As Exception
            Throw
        End Try
        UpdateChildren()
        OnSaved(Me, ex, Nothing)
    End Sub

    Public Overrides ReadOnly Property IsDirty As Boolean
        Get
            ' Dirty when the task's own fields or its loaded attachments are dirty; attachments
            ' that were never loaded count as clean.
            If MyBase.IsDirty = False AndAlso (_attachments Is Nothing OrElse _attachments.IsDirty = False) Then Return False
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsValid As Boolean
        Get
            ' AndAlso binds tighter than OrElse, so the task is invalid when its own rules fail,
            ' or when attachments are loaded and invalid.
            If Not MyBase.IsValid OrElse _attachments IsNot Nothing AndAlso Not _attachments.IsValid Then Return False
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Updates and then marks the task clean.
    ''' </summary>
    Friend Sub Update(contact As Contact)
        DataPortal_Update()
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' The plan's owner becomes the creator before the update, so the written CreatorID follows the
    ''' plan.
    ''' </summary>
    Friend Sub Update(actionPlan As ActionPlan)
        _creatorID = actionPlan.OwnerId
        DataPortal_Update()
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Only attachments already loaded through EnsureAttachments are saved.
    ''' </summary>
    Private Sub UpdateChildren()
        If _attachments IsNot Nothing Then
            _attachments.SaveObject()
        End If
    End Sub

    ''' <summary>
    ''' The row is deleted first. The attachments are then loaded synchronously and deleted one by
    ''' one, over an array snapshot, so the loop is not disturbed if a deletion changes the
    ''' collection.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DeleteTask(Me)

        Dim x = GetAttachments()
        If x IsNot Nothing Then
            For Each oa In x.ToArray
                oa.DeleteSelf()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Log entries are removed from Activities and tasks from Tasks, each with the delete arguments
    ''' for its own object type.
    ''' </summary>
    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        If criteria.IsLog Then
            TActivities.Delete(criteria.TaskId, Settings.DelArgs(ObjectTypeID.ActivityID))
        Else
            TTasks.Delete(criteria.TaskId, Settings.DelArgs(ObjectTypeID.TaskID))
        End If
    End Sub

    ''' <summary>
    ''' An unsaved task has no row and is skipped. After the delete it is marked new, so saving it
    ''' again inserts it.
    ''' </summary>
    Friend Sub DeleteSelf()
        If Me.IsNew Then Exit Sub
        If Me.IsLog Then
            TActivities.Delete(_taskId, Settings.DelArgs(ObjectTypeID.TaskID))
        End If
        DataPortal_DeleteSelf()
        Me.MarkNew()
    End Sub

    ''' <summary>
    ''' Dates are taken through their getters, so they are floored, the end is at least the start,
    ''' the due date equals the end, and meetings write their end as the completion. AssignedToId
    ''' receives OwnerId, so an unassigned task stores its creator. An empty status is written as
    ''' "In Process", and recurrence and addresses go in their combined text forms.
    ''' </summary>
    Private Sub FillParameters(ByVal taskTable As TTasks)
        With taskTable
            .TaskId = _taskId
            .AssignedToId = OwnerId
            .CreatorID = CreatorID
            .ContactId = _contactId
            .ActivityTypeId = _activityTypeId
            .Name = _name
            .Notes = _notes
            .Priority = _priority

            .StartDate = StartDate
            .EndDate = EndDate
            .DueDate = DueDate
            .CompleteDate = CompleteDate

            .Location = _location
            .Recurrence = _recurrence
            .CategoryId = _categoryId
            .AllDayEvent = _allDayEvent

            .IsCalendar = IsCalendar
            .ReminderInterval = _remInterval
            .ReminderEnabled = _remEnabled

            If String.IsNullOrEmpty(_status) Then
                .Status = STATUS_INPROCESS
            Else
                .Status = _status
            End If

            .SourceObjectID = Me.SourceObjectID
            .SourceObjectTypeID = CType(Me.SourceObjectTypeID, Guid)
            .CaseID = Me.CaseID
            .TimeZoneID = Me.TimeZoneID
            .Category1ID = Me.CategoryID1
            .Category2ID = Me.CategoryID2
            .LeadID = Me.LeadID
            .CampaignId = Me.CampaignId

            .AssociatedEmails = Me.AssociatedEmailsInnerGet()

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Exposes the protected MarkAsChild to the rest of this assembly.
    ''' </summary>
    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

#Region " Public Methods "

    Public Overloads Function GetId() As Guid
        Return Me._taskId
    End Function

    ''' <summary>
    ''' A task with no stored creation time is stamped with the current UTC time on first read; the
    ''' stamp is kept, so later reads agree.
    ''' </summary>
    Private _creationDate As Date?
    Public Overrides ReadOnly Property Creation As Date
        Get
            If Not _creationDate.HasValue Then
                _creationDate = DateTime.UtcNow
            End If
            Return _creationDate.Value
        End Get
    End Property

    Public Overrides ReadOnly Property Id As Guid
        Get
            Return TaskID
        End Get
    End Property

    ''' <summary>
    ''' Falls back to Creation when no last-edit time has been loaded or set.
    ''' </summary>
    Private _lastEditDate As Date?
    Public Overrides Property LastEdit As Date
        Get
            Return _lastEditDate.GetValueOrDefault(Me.Creation)
        End Get
        Set(value As Date)
            _lastEditDate = value
        End Set
    End Property

    Private _attachments As ObjectAttachments
    ''' <summary>
    ''' The loader starts from ObjectAttachments.Loading, and its converter builds attachments of
    ''' the task object type for a given id and reads them from the database.
    ''' </summary>
    Private _attachmentsAsync As AsyncLoader(Of ObjectAttachments) = NewAsyncLoader(Of ObjectAttachments)(ObjectAttachments.Loading, New Converter(Of Guid, ObjectAttachments)(AddressOf FetchObjectAttachments))
    Private Shared Function FetchObjectAttachments(taskId As Guid) As ObjectAttachments
        Dim r As New ObjectAttachments(taskId, ObjectTypeID.TaskID)
        r.FetchFromDatabase()
        Return r
    End Function

    ''' <summary>
    ''' When attachments are supported, waits for the loader to finish and caches the result.
    ''' IsDirty, IsValid and UpdateChildren look only at this cache; when attachments are not
    ''' supported it stays Nothing.
    ''' </summary>
    Friend Sub EnsureAttachments()
        If _attachments Is Nothing AndAlso ObjectAttachments.Supported Then
            _attachmentsAsync.EnsureLoadInSync()

            _attachments = _attachmentsAsync.Data
        End If
    End Sub

    ''' <summary>
    ''' Returns the loader's current data without waiting, unlike GetAttachments.
    ''' </summary>
    Public ReadOnly Property AttachmentsAsync() As ObjectAttachments
        Get
            Return _attachmentsAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' Restarts the loader, drops the cached list, and loads again synchronously so the cache holds
    ''' fresh data.
    ''' </summary>
    Public Sub RefetchAttachments()
        _attachmentsAsync.Refetch(True)
        _attachments = Nothing

        EnsureAttachments()
    End Sub

    ''' <summary>
    ''' Blocks until the attachments are loaded; Nothing when attachments are not supported.
    ''' </summary>
    Public Function GetAttachments() As ObjectAttachments Implements IObjectAttachmentsContainer.GetAttachments
        EnsureAttachments()
        Return _attachments
    End Function

#End Region

#Region " IDescriptors "

    ''' <summary>
    ''' A task has no descriptors: the list is empty and every lookup gives Nothing.
    ''' </summary>
    Private ReadOnly Property AllElements As IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
        Get
            Return New IDescriptorInfo() {}
        End Get
    End Property

    Private Function GetItem(id As Guid) As IDescriptorInfo Implements IDescriptors.GetItem
        Return Nothing
    End Function
#End Region


    ''' <summary>
    ''' Read from the contact data; the setter ignores the value, since the name comes from the
    ''' contact record.
    ''' </summary>
    Private Property IHasContactName_ContactName As ContactName Implements IHasContactName.ContactName
        Get
            Return Me.ContactInfo.ContactName
        End Get
        Set(value As ContactName)

        End Set
    End Property

    ''' <summary>
    ''' The account id is ignored because AccountId is derived from the contact; ContactId's setter
    ''' clears the cached contact data.
    ''' </summary>
    Public Sub SetAccountAndContact(accountId As Guid, contactId As Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
        Me.ContactId = contactId
    End Sub
End Class
