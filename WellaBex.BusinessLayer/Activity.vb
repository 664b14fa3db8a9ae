' Holds one logged activity as a CSLA business object: subject, notes, start and completed dates,
' owner, status, type, contact, and links to a source object, case and campaign. New objects come
' from the factory methods through DataPortal.Create. Loaded objects come through DataPortal.Fetch
' or the reader constructor, and both loading paths end in FetchObject, which fills the fields
' from a row and marks the object old. Saving runs DataPortal_Insert or DataPortal_Update, which
' copy the fields into a TActivities row through FillParameters and then save any attachments
' already loaded. The related contact, owner, type and attachments are fetched lazily from
' GlobalCache or the data layer and cached in fields that the matching ID setters clear.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.BusinessLayer.BusinessObjects

<Serializable()> _
Partial Public NotInheritable Class Activity
    Inherits ClarityObjectCsla(Of Activity)
    Implements IDetailData, IActivity, IObjectAttachmentsContainer, ITaskData, _
                                                         IDetailDataProvider, IHasContactData, IHasOwner

    ''' <summary>
    ''' Set only by the text constructor, which makes IsLoading report True so the object serves as
    ''' a placeholder while it loads.
    ''' </summary>
    Dim _isLoading As Boolean
#Region " Business Methods "

    Private _activityId As Guid = Guid.Empty
    Private _activityTypeId As Guid = Guid.Empty
    Private _description As String = String.Empty
    Private _notes As String = String.Empty
    ''' <summary>
    ''' Both dates start at the current local time when the object is built, until the setters or
    ''' FetchObject replace them.
    ''' </summary>
    Private _startDate As Date = Date.Now
    Private _completedDate As Date = Date.Now
    ''' <summary>
    ''' The parameterless constructor sets this to the current user. FillParameters also writes the
    ''' current user into it before saving if it is still empty.
    ''' </summary>
    Private _ownerID As Guid
    Private _usedCoord As String
    Private _sourceObjectID As Guid
    ''' <summary>
    ''' Stored as a Guid; SourceObjectTypeID casts it to ObjectTypeID on read.
    ''' </summary>
    Private _sourceObjectTypeID As Guid
    ''' <summary>
    ''' Lazy caches for OwnerName, ContactInfo and ActivityTypeName. The OwnerId, ContactId and
    ''' ActivityTypeID setters, and FetchObject, reset them to Nothing so the next read looks them
    ''' up again.
    ''' </summary>
    Private _ownerInfo As UserInfo = Nothing
    Private _contactId As Guid = Guid.Empty
    ''' <summary>
    ''' New activities count as completed unless told otherwise. FillParameters substitutes "In
    ''' Process" only when this is empty.
    ''' </summary>
    Private _status As String = "Completed"
    Private _caseID As Guid
    Private _campaignId As Guid
    Private _contact As IContactInfo = Nothing
    Private _activityType As ActivityType = Nothing
    ''' <summary>
    ''' Unset until read from the row; Creation then gives the time of first use.
    ''' </summary>
    Private _creationDate As Date?
    Private _lastEditDate As Date?
    ''' <summary>
    ''' The activity shown as a task (DetailData), made on first use.
    ''' </summary>
    <NonSerialized()> Private _reflectedToTask As Task
    ''' <summary>
    ''' The attachment loader is created with ObjectAttachments.Loading and FetchAttachments as its
    ''' Guid-to-list converter. EnsureAttachments forces it to finish.
    ''' </summary>
    Private _attachmentsAsync As AsyncLoader(Of ObjectAttachments) = NewAsyncLoader(Of ObjectAttachments)(ObjectAttachments.Loading, New Converter(Of Guid, ObjectAttachments)(AddressOf FetchAttachments))
    ''' <summary>
    ''' Set only by EnsureAttachments. While it is Nothing, UpdateChildren, IsDirty and IsValid
    ''' ignore attachments entirely.
    ''' </summary>
    Private _attachments As ObjectAttachments

    ''' <summary>
    ''' Always reports True, and assignments are ignored.
    ''' </summary>
    Protected Friend Overrides Property OkToDataFetch() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Extends existing behavior to get the attachments object
    ''' </summary>
    ''' <returns>Attachments object for this <c>activity</c></returns>
    Public Function GetAttachments() As ObjectAttachments Implements IObjectAttachmentsContainer.GetAttachments
        ' This call can block until the loader finishes. It returns Nothing when
        ' ObjectAttachments.Supported is False, because EnsureAttachments then leaves the field
        ' unset.
        EnsureAttachments()
        Return _attachments
    End Function

    ''' <summary>
    ''' Shared so it can be handed to the loader as a converter. It builds the list for the given ID
    ''' under the activity object type and reads it from the database.
    ''' </summary>
    Private Shared Function FetchAttachments(ByVal id As Guid) As ObjectAttachments
        Dim obj As New ObjectAttachments(id, ObjectTypeID.ActivityID)
        obj.FetchFromDatabase()
        Return obj
    End Function

    ''' <summary>
    ''' Forces the loader to complete synchronously and caches its Data. Later calls skip the work
    ''' because the field is no longer Nothing.
    ''' </summary>
    Friend Sub EnsureAttachments()
        If _attachments Is Nothing AndAlso ObjectAttachments.Supported Then
            _attachmentsAsync.EnsureLoadInSync()
            _attachments = _attachmentsAsync.Data
        End If
    End Sub

    ''' <summary>
    ''' Reads the loader's Data without first calling EnsureLoadInSync, so unlike GetAttachments it
    ''' does not force the load or fill the cached field.
    ''' </summary>
    Public ReadOnly Property AttachmentsAsync() As ObjectAttachments
        Get
            Return _attachmentsAsync.Data
        End Get
    End Property

    ''' <summary>
    ''' Gets the ID.
    ''' </summary>
    ''' <value>The activity id.</value>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ActivityID() As Guid Implements IActivity.ActivityID
        Get
            Return _activityId
        End Get
    End Property

    Protected Overrides Function CoreConvert() As Activity
        Return Me
    End Function

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return ActivityID
        End Get
    End Property

    ''' <summary>
    ''' The first read of an unset value stores Date.Now, so repeated reads of a new object return
    ''' the same moment. FetchObject replaces the value with the row's CreationDate.
    ''' </summary>
    Public Overrides ReadOnly Property Creation() As DateTime
        Get
            If Not _creationDate.HasValue Then
                _creationDate = Date.Now
            End If
            Return _creationDate.Value
        End Get
    End Property

    ''' <summary>
    ''' Creation (kept in UTC) in local time, as the activity form shows it.
    ''' </summary>
    Public Overrides ReadOnly Property CreationLocal() As Date
        Get
            Return Creation.ToLocalTime()
        End Get
    End Property

    Public Overrides Property LastEdit() As DateTime
        Get
            ' Until a value is assigned or loaded, the last edit equals Creation.
            Return _lastEditDate.GetValueOrDefault(Creation)
        End Get
        Set(ByVal Value As DateTime)
            _lastEditDate = Value
        End Set
    End Property

    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        ' Text search looks only at the subject (Name), not at notes or other fields.
        Return ContainsText(text, New String() {Name})
    End Function

    ''' <summary>
    ''' The setter truncates and normalizes its input. For example, a 200-character subject is
    ''' stored as its first 128 characters, and Nothing becomes an empty string. The change notice
    ''' uses "Description" so that the StringRequired rule registered under that name is rechecked.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property Name() As String Implements IActivity.Name, ITaskData.Name
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                Value = String.Empty
            ElseIf Value.Length > 128 Then
                Value = Value.Substring(0, 128)
            End If
            If _description <> Value Then
                _description = Value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The subject under the name its rule and change notice use, as the screens read it (same as Name).
    ''' </summary>
    Public Property Description() As String
        Get
            Return Name
        End Get
        Set(ByVal value As String)
            Name = value
        End Set
    End Property

    ''' <summary>
    ''' Fetches the contact only while nothing is cached. A lookup that returns Nothing is retried
    ''' on the next read.
    ''' </summary>
    Private Sub EnsureContact()
        If _contact Is Nothing Then
            _contact = GlobalCache.Instance.FetchActiveContact(_contactId, False)
        End If
    End Sub

    Public ReadOnly Property ContactInfo() As IContactInfo Implements IActivity.ContactInfo
        Get
            EnsureContact()
            Return _contact
        End Get
    End Property

    ' Old String Contact property
    Public ReadOnly Property Contact() As String
        Get
            ' Returns an empty string when no contact can be found.
            EnsureContact()
            If _contact Is Nothing Then
                Return ""
            Else
                Return _contact.FullName
            End If
        End Get
    End Property

    Public Property Notes() As String Implements IActivity.Notes, ITaskData.Notes
        Get
            Return _notes
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string. There is no length limit, unlike Name and
            ' Status.
            If Value Is Nothing Then
                Value = String.Empty
            End If
            If _notes <> Value Then
                _notes = Value
                PropertyHasChanged("Notes")
            End If
        End Set
    End Property
    Public Property UsedCoord() As String
        Get
            Return _usedCoord
        End Get
        Set(ByVal Value As String)
            ' Can hold Nothing. String.Equals treats Nothing and "" as different, so switching
            ' between them raises a change notice.
            If Not String.Equals(_usedCoord, Value) Then
                _usedCoord = Value
                PropertyHasChanged("UsedCoord")
            End If
        End Set
    End Property

    Public Property CaseID() As Guid
        Get
            Return _caseID
        End Get
        Set(ByVal value As Guid)
            ' Object.Equals compares the boxed Guids by value.
            If Not Object.Equals(_caseID, value) Then
                _caseID = value
                PropertyHasChanged("CaseID")
            End If
        End Set
    End Property

    Public Property OwnerId() As Guid Implements IActivity.OwnerId, IHasOwner.OwnerId
        Get
            Return _ownerID
        End Get
        Set(ByVal Value As Guid)
            ' Clearing the cached owner forces OwnerName to look up the new user. Both "Owner" and
            ' "OwnerID" are notified because Owner is the string form of the same value.
            If _ownerID <> Value Then
                _ownerID = Value
                _ownerInfo = Nothing
                PropertyHasChanged("Owner")
                PropertyHasChanged("OwnerID")
            End If
        End Set
    End Property

    Public Property Owner() As String Implements IActivity.Owner
        Get
            ' Exposes the owner as Guid text. The setter maps Nothing or "" to Guid.Empty, while
            ' text that is not a Guid makes the Guid constructor throw a FormatException.
            Return _ownerID.ToString()
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            Dim newOwnerId As Guid
            If String.IsNullOrEmpty(Value) Then
                newOwnerId = Guid.Empty
            Else
                newOwnerId = New Guid(Value)
            End If
            OwnerId = newOwnerId
        End Set
    End Property

    Public ReadOnly Property OwnerName() As String
        Get
            ' The lookup runs only for a non-empty, uncached owner. Any failure is swallowed,
            ' leaving the cache empty, so the name reads as "" and the lookup is retried next
            ' time.
            If _ownerInfo Is Nothing AndAlso _ownerID <> Guid.Empty Then
                Try
                    _ownerInfo = GlobalCache.Instance.GetUserInfo(_ownerID)
                Catch ex As Exception
                    ' user probably deleted
                End Try
            End If
            If _ownerInfo Is Nothing Then
                Return ""
            Else
                Return _ownerInfo.FullName()
            End If
        End Get
    End Property

    Public Property ActivityTypeID() As Guid Implements IActivity.ActivityTypeID, ITaskData.ActivityTypeID
        Get
            Return _activityTypeId
        End Get
        Set(ByVal value As Guid)
            ' Clears the cached type so ActivityTypeName resolves the new ID.
            If _activityTypeId <> value Then
                _activityTypeId = value
                _activityType = Nothing
                PropertyHasChanged("ActivityTypeId")
            End If
        End Set
    End Property

    Public ReadOnly Property ActivityTypeName() As String Implements IActivity.ActivityTypeName
        Get
            ' Resolves the type from the cached type list. An unknown ID yields "".
            If _activityType Is Nothing Then
                _activityType = GlobalCache.Instance.GetActivityTypes.GetItem(_activityTypeId)
            End If
            If _activityType Is Nothing Then
                Return ""
            Else
                Return _activityType.Name
            End If
        End Get
    End Property

    Public Property Status() As String Implements IActivity.Status
        Get
            Return _status
        End Get
        Set(ByVal Value As String)
            ' Nothing becomes "" and longer text is cut to 20 characters. An empty status fails
            ' the StringRequired rule on "Status".
            If Value Is Nothing Then
                Value = String.Empty
            ElseIf Value.Length > 20 Then
                Value = Value.Substring(0, 20)
            End If
            If _status <> Value Then
                _status = Value
                PropertyHasChanged("Status")
            End If
        End Set
    End Property

    ''' <summary>
    ''' sql formatted date with default value of Today.
    ''' </summary>
    ''' <value>The start date.</value>
    Public Property StartDate() As Date Implements IActivity.StartDate, ITaskData.StartDate
        Get
            Return _startDate
        End Get
        Set(ByVal Value As DateTime)
            ' A change notice is raised only when the value actually differs, so reassigning the
            ' same date does not dirty the object.
            If _startDate <> Value Then
                _startDate = Value
                PropertyHasChanged("StartDate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marked obsolete as an error, so any compiled use of this property fails to build.
    ''' </summary>
    <Obsolete("Use StartDate instead", True)> _
    Public ReadOnly Property StartDateString() As DateTime
        Get
            Return StartDate
        End Get
    End Property

    ''' <summary>
    ''' sql formatted date with a default value of Today.
    ''' </summary>
    ''' <value>The completed date.</value>
    Public Property CompletedDate() As Date Implements IActivity.CompletedDate, ITaskData.CompleteDate, ITaskData.EndDate
        Get
            Return _completedDate
        End Get
        Set(ByVal Value As Date)
            If _completedDate <> Value Then
                _completedDate = Value
                PropertyHasChanged("CompletedDate")
            End If
        End Set
    End Property

    Public ReadOnly Property CompleteDateString() As String
        Get
            ' The "g" format gives the general short date and short time pattern of the current
            ' culture.
            Return _completedDate.ToString("g")
        End Get
    End Property

    ''' <summary>
    ''' Explicit, private implementation of IContactRefObject.ContactId. It returns the same field
    ''' as the public ContactId.
    ''' </summary>
    Private ReadOnly Property ContactRefContactId() As Guid Implements IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property

    Public Property ContactId() As Guid Implements IActivity.ContactId
        Get
            Return _contactId
        End Get
        Set(ByVal value As Guid)
            ' Clears the cached contact so ContactInfo fetches the new one.
            If _contactId <> value Then
                _contactId = value
                _contact = Nothing
                PropertyHasChanged("ContactId")
            End If
        End Set
    End Property
#End Region

#Region " System.Object Overrides "

    ''' <summary>
    ''' The identity value reported to the CSLA base is the activity ID.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _activityId
    End Function

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()
    End Sub

    Private Sub AddSharedCustomRules()
    End Sub

    ''' <summary>
    ''' Instance rules are added per object through AddCustomRules, and shared rules through
    ''' AddBusinessRules.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ' Mark Name as a required field because we index on it for fast searching
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Description")
        ' The rule names match the change notices raised by the Name and Status setters. An empty
        ' status fails here even though FillParameters would store "In Process".
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Status")
    End Sub

    Protected Overrides Sub AddBusinessRules()
        ' All shared rules here
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Used by DataPortal.Create. It makes the creating user the default owner.
    ''' </summary>
    Private Sub New()
        _ownerID = ConnectionManager.UserId
    End Sub

    ''' <summary>
    ''' Builds a child activity from the current row of a reader that a parent list is iterating.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader, ByVal fillRecords As WellaBex.DataLayer.FillRecordParameters)
        MarkAsChild()
        FetchObject(reader, Nothing, fillRecords)
    End Sub

    ''' <summary>
    ''' Creates a standalone activity, one not marked as child, with the given ID. Guid.Empty gets a
    ''' fresh ID.
    ''' </summary>
    Public Shared Function NewActivityWithID(ByVal ID As Guid) As Activity
        Return NewActivity(True, ID)
    End Function

    Public Shared Function NewActivity(ByVal standAlone As Boolean, ByVal id As Guid) As Activity
        ' An empty ID is replaced with a new one before DataPortal_Create(CriteriaWithID) copies
        ' it into _activityId. When standAlone is False the result is marked as child, so it is
        ' saved through its parent.
        If id = Guid.Empty Then id = Guid.NewGuid
        Dim obj As Activity
        Dim criteria As New CriteriaWithID(id)
        obj = Csla.DataPortal.Create(Of Activity)(criteria)
        If Not standAlone Then
            obj.MarkAsChild()
        End If
        Return obj
    End Function

    Public Shared Function NewActivity(ByVal standAlone As Boolean) As Activity
        Return NewActivity(standAlone, Guid.NewGuid)
    End Function

    ''' <summary>
    ''' Goes through NewLoneActivity, so an empty contactID throws. It sets the Email known type,
    ''' uses the email date as both the start and completed date, and marks the activity completed.
    ''' A subject longer than 128 characters is truncated by the Name setter.
    ''' </summary>
    Public Shared Function NewActivityFromEmail(ByVal contactID As Guid, ByVal emailDate As Date, ByVal subject As String, ByVal notes As String) As Activity
        Dim act As Activity = NewLoneActivity(contactID)
        act.ActivityTypeID = ActivityType.GetKnownType(ActivityKnownType.Email).ActivityTypeId

        act.Name = subject
        act.CompletedDate = emailDate
        act.StartDate = emailDate
        act.Status = "Completed"
        act.Notes = notes

        Return act
    End Function

    Public Shared Function NewLoneActivity(ByVal contactId As Guid) As Activity
        ' Rejects an empty contact with ArgumentNullException.
        ' DataPortal_Create(CriteriaWithParent) then assigns a new ID and this contact, and the
        ' result is not marked as child.
        If contactId.Equals(Guid.Empty) Then _
            Throw New ArgumentNullException("contactId")

        Dim criteria As New CriteriaWithParent(contactId, True)
        Return Csla.DataPortal.Create(Of Activity)(criteria)
    End Function

    ''' <summary>
    ''' Loads one child activity from the reader's current row with the given fill mode.
    ''' </summary>
    Friend Shared Function GetActivity(ByVal reader As Csla.Data.SafeDataReader, ByVal fillRecords As WellaBex.DataLayer.FillRecordParameters) As Activity
        Return New Activity(reader, fillRecords)
    End Function

    Public Shared Function GetActivity(ByVal activityId As Guid) As Activity
        Dim obj As Activity
        Dim criter As New CriteriaWithID(activityId)
        obj = Csla.DataPortal.Fetch(Of Activity)(criter)
        ' When no row matches, DataPortal_Fetch leaves ActivityID empty. That no longer equals the
        ' requested ID, so Nothing is returned instead of a blank object.
        If obj IsNot Nothing AndAlso obj.ActivityID <> activityId Then
            obj = Nothing
        End If
        Return obj
    End Function

    ''' <summary>
    ''' retrieves an activity
    ''' </summary>
    ''' <returns>the found activity</returns>
    ''' <remarks>used by the view to retrieve an activity</remarks>
    Public Shared Function GetActivity(ByVal subject As String, _
                                           ByVal dateSent As DateTime?, _
                                           ByVal dateStart As DateTime?, _
                                           ByVal usedCoord As String, _
                                           ByVal activityTypeID As Guid, _
                                           ByVal contactId As Guid) As Activity
        Try
            ' The coordinate criterion is dropped when the cache says coordinates are unsupported.
            If Not String.IsNullOrEmpty(usedCoord) AndAlso Not GlobalCache.Instance.CoordsSupported Then
                usedCoord = Nothing
            End If
            Dim a As Activity
            Dim args As New DataLayer.TActivities
            ' A missing date becomes Date's default value in the search row.
            args.CompletedDate = dateSent.GetValueOrDefault()
            args.StartDate = dateStart.GetValueOrDefault()
            args.Description = subject
            args.UsedCoord = usedCoord
            args.ActivityTypeId = activityTypeID
            args.ContactId = contactId
            ' Runs DataPortal_Fetch(TActivities), which reads the first row from SelectMatch. An
            ' empty ActivityID means no row matched, and a DataException is also reported as
            ' Nothing.
            a = Csla.DataPortal.Fetch(Of Activity)(args)
            If a IsNot Nothing AndAlso a.ActivityID = Guid.Empty Then
                Return Nothing
            Else
                Return a
            End If
        Catch ex As DataException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' retrieves an activity
    ''' </summary>
    ''' <returns>true if in data layer, false otherwise</returns>
    ''' <remarks>not used on character based criteria</remarks>
    Public Shared Function Exists(ByVal id As Guid) As Boolean
        ' Checks by ID only.
        Return TActivities.Exists(id)
    End Function

    ''' <summary>
    ''' asks whether an activity with the specified criteria is in the db
    ''' </summary>
    ''' <returns>true if a existing activity exactly matches the current one</returns>
    ''' <remarks>executes lazy check if supported</remarks>
    Public Shared Function Exists(ByVal a As Activity) As Boolean
        ' Matches on type, contact, subject, start date and status. The completed date, coordinate
        ' and owner are not compared.
        Dim t As New TActivities
        t.ActivityTypeId = a.ActivityTypeID
        t.ContactId = a.ContactId
        t.Description = a.Name
        t.StartDate = a.StartDate
        t.Status = a.Status
        Return TActivities.Exists(t)
    End Function

    ''' <summary>
    ''' removes an activity from the data layer
    ''' </summary>
    ''' <param name="activityId">the activity to remove's identity</param>
    Public Shared Sub DeleteActivity(ByVal activityId As Guid)
        ' Deletes only the activity row by ID with the activity delete settings. Unlike
        ' DataPortal_DeleteSelf, it does not remove attachments.
        TActivities.Delete(activityId, Settings.DelArgs(ObjectTypeID.ActivityID))
    End Sub

#End Region

#Region " Data Access "
    ''' <summary>
    ''' RunLocal keeps creation on the client without a data portal round trip. Only the ID is set,
    ''' so every other field keeps its initializer value.
    ''' </summary>
    <Csla.RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As CriteriaWithID)
        _activityId = criteria.ObjectID
    End Sub
    <Csla.RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As CriteriaWithParent)
        ' A fresh object's ID is Guid.Empty, so a new ID is generated. The parent ID becomes the
        ' contact.
        If _activityId = Guid.Empty Then _activityId = Guid.NewGuid
        _contactId = criteria.ParentID
    End Sub
    ''' <summary>
    ''' Only the first matching row is used. Rules are checked after loading so that broken rules
    ''' reflect the stored data.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As TActivities)
        Using reader As New SafeExclusiveDataReader(criteria.SelectMatch())
            If Not reader.Read() Then Return
            FetchObject(reader, Nothing, WellaBex.DataLayer.FillRecordParameters.Full)
            ValidationRules.CheckRules()
        End Using
    End Sub
    ''' <summary>
    ''' An unknown ID leaves the object blank with an empty ID, which GetActivity turns into
    ''' Nothing.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As CriteriaWithID)
        Using dr As New SafeExclusiveDataReader(TActivities.SelectOne(criteria.ObjectID))
            If dr.Read Then
                FetchObject(dr, Nothing, WellaBex.DataLayer.FillRecordParameters.Full)
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    Public ReadOnly Property SourceObjectID() As Guid Implements ISubObject.SourceObjectID
        Get
            Return _sourceObjectID
        End Get
    End Property

    Public ReadOnly Property SourceObjectTypeID() As ObjectTypeID Implements ISubObject.SourceObjectTypeID
        Get
            Return CType(_sourceObjectTypeID, ObjectTypeID)
        End Get
    End Property

    ''' <summary>
    ''' Identifies an object that contains this activity.
    ''' </summary>
    ''' <param name="contactId">
    ''' The contact ID associated with the source object, if known.
    ''' </param>
    Public Overloads Sub SetSourceObject(ByVal id As Guid, ByVal typeId As Guid, ByVal contactId As Guid) _
                                            Implements IActivity.SetSourceObject
        ' Passes the contact explicitly, so no lead lookup happens. An empty contactId leaves the
        ' current contact untouched.
        SetSourceObjectInternal(id, typeId, contactId)
    End Sub

    Public Overloads Sub SetSourceObject(ByVal id As Guid, ByVal typeId As Guid)
        ' This overload tries to get the associated contact ID from the source object.
        SetSourceObjectInternal(id, typeId, Nothing)
    End Sub

    ''' <param name="contactId">
    ''' The contact ID to associate with this activity, if identified.
    ''' Provide Nothing to attempt to find it in the the source object.
    ''' </param>
    Public Sub SetSourceObjectInternal(ByVal id As Guid, ByVal typeId As Guid, ByVal contactId As Guid?)
        ' Writes the source fields directly, without change notices. With a value, only a
        ' non-empty contact replaces the current one. With no value, the contact may be taken from
        ' a lead source.
        _sourceObjectID = id
        _sourceObjectTypeID = typeId
        If contactId.HasValue Then
            If Not contactId.Value.Equals(Guid.Empty) Then
                Me.ContactId = contactId.Value
            End If
        Else
            UpdateContactFromSourceObject()
        End If
    End Sub

    ''' <summary>
    ''' Fills the contact only when none is set yet and the source is a lead with a non-empty ID.
    ''' For example, an activity with no contact whose source is a lead with ContactID C gets
    ''' contact C, while one that already has a contact keeps it.
    ''' </summary>
    Private Sub UpdateContactFromSourceObject()
        If _contactId = Guid.Empty AndAlso _
            _sourceObjectTypeID = ObjectTypeID.LeadID AndAlso _
            _sourceObjectID <> Guid.Empty Then
            Dim sourceLead As Lead = GlobalCache.Instance.FetchActiveLead(_sourceObjectID)
            If sourceLead IsNot Nothing AndAlso sourceLead.ContactID <> Guid.Empty Then
                ContactId = sourceLead.ContactID
            End If
        End If
    End Sub

    Public Sub SetContact(ByVal contactObj As IContactInfo) _
                                        Implements IActivity.SetContact
        ' A contact reference supplies its ContactId. If that equals the object's own Id, the
        ' object is the contact itself and nothing more is needed. Otherwise, and for objects that
        ' are not references, the object is recorded as the source through the moniker overload.
        Dim needID As Boolean = True
        If TypeOf contactObj Is IContactRefObject Then
            Me.ContactId = DirectCast(contactObj, IContactRefObject).ContactId
            needID = (Me.ContactId <> contactObj.Id)
        End If
        If needID Then
            Me.SetSourceObject(contactObj)
        End If
    End Sub

    Public Overloads Sub SetSourceObject(ByVal parent As IObjectMoniker)
        ' Nothing clears the source ID and type. Because no contact is given, the lead lookup
        ' runs, but it does nothing for an empty source.
        If parent Is Nothing Then
            SetSourceObject(Guid.Empty, Guid.Empty)
        Else
            SetSourceObject(parent.Id, CType(parent.ObjectTypeId, Guid))
        End If
    End Sub


    ''' <summary>
    ''' With a reader, the fields are filled from the current row. IdOnly mode reads only
    ''' ActivityId. With a source object, its fields are copied through the base CopyFieldsFrom
    ''' instead. Either way the object ends up marked old, so the next save updates rather than
    ''' inserts.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, _
                            ByVal sourceObject As Activity, _
                            ByVal fillRecords As WellaBex.DataLayer.FillRecordParameters)
        If sourceObject Is Nothing Then
            _activityId = dr.GetGuid("ActivityId")
            If fillRecords.Mode <> WellaBex.DataLayer.GetRecordsMode.IdOnly Then
                _activityTypeId = dr.GetGuid("ActivityTypeId")
                ' Cached lookups are cleared so they are resolved again against the newly read
                ' IDs.
                _activityType = Nothing
                _ownerInfo = Nothing
                _contact = Nothing
                _description = dr.GetString("Description")
                _notes = dr.GetString("Notes")
                _startDate = dr.GetDateTime("StartDate")
                _completedDate = dr.GetDateTime("CompletedDate")

                _ownerID = Guid.Empty
                ' Optional columns are read only when the data layer reports that they exist.
                If TActivities.SourceObjectSupported Then
                    _sourceObjectID = dr.GetGuid("SourceObjectID")
                    _sourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
                End If

                If TActivities.Supported_Coord Then _
                _usedCoord = dr.GetString("UsedCoord")

                ' The Owner column may hold a Guid or text. Text that does not parse leaves the
                ' owner empty because Guid.TryParse sets its result to Guid.Empty on failure, and
                ' a null column also leaves it empty.
                If Not dr.IsDBNull("Owner") Then
                    Dim o As Object = dr.GetValue("Owner")
                    If TypeOf o Is System.Guid Then _
                                _ownerID = CType(o, Guid)
                    If TypeOf o Is String Then _
                                Guid.TryParse(CStr(o), _ownerID)
                End If

                _contactId = dr.GetGuid("ContactId")
                ' An activity without a direct contact falls back to the contact that its lead was
                ' converted to, when leads are supported.
                If _contactId = Guid.Empty AndAlso WellaBex.DataLayer.TLeads.Supported Then
                    _contactId = dr.GetGuid("ConvertedContactId")
                End If


                _status = dr.GetString("Status")

                ' Both stamps are read as UTC, which CreationLocal converts for display.
                _creationDate = dr.GetDateTimeUtc("CreationDate")
                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")

                If TCases.Supported Then _
                _caseID = dr.GetGuid("CaseID")

                If TCampaigns.SupportRefs Then _
                    _campaignId = dr.GetGuid("CampaignId")

            End If
        Else
            CopyFieldsFrom(sourceObject)
        End If
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' A name counts as unique when no stored activity matches it together with this object's
    ''' dates, coordinate, type and contact.
    ''' </summary>
    Protected Overrides Function IsNewUniqueName(ByVal name As String) As Boolean
        Return GetActivity(name, CompletedDate, StartDate, UsedCoord, ActivityTypeID, ContactId) Is Nothing
    End Function

    ''' <summary>
    ''' All data fields are copied from source, and the cached contact object is shared by
    ''' reference. ExactCopy also takes the source's ID. DifferentInternalIdAndName keeps this
    ''' object's ID and gives the subject a unique copy name. Both edit stamps are copied whatever
    ''' the mode.
    ''' </summary>
    Protected Overrides Sub CopyFieldsFrom(ByVal source As Activity, ByVal mode As DuplicateObjectMode)
        With source
            _description = ._description
            _activityTypeId = ._activityTypeId
            _notes = ._notes
            _startDate = ._startDate
            _completedDate = ._completedDate
            _ownerID = ._ownerID
            _usedCoord = ._usedCoord
            _sourceObjectID = ._sourceObjectID
            _sourceObjectTypeID = ._sourceObjectTypeID
            _contactId = ._contactId
            _contact = ._contact
            _status = ._status
            _caseID = ._caseID

            _campaignId = source._campaignId

            Select Case mode
                Case DuplicateObjectMode.ExactCopy
                    _activityId = ._activityId
                    _creationDate = ._creationDate
                Case DuplicateObjectMode.DifferentInternalIdAndName
                    _description = FindUniqueCopyName(_description)
            End Select
            _lastEditDate = source._lastEditDate
            _creationDate = source._creationDate
        End With
    End Sub

    ''' <summary>
    ''' Given an Activity copy, fields are taken from it without touching the database. Otherwise
    ''' the row is reread by ID, and False is returned when it no longer exists, leaving the fields
    ''' unchanged.
    ''' </summary>
    Public Overrides Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean
        If sourceCopy IsNot Nothing AndAlso TypeOf sourceCopy Is Activity Then
            FetchObject(Nothing, CType(sourceCopy, Activity), WellaBex.DataLayer.FillRecordParameters.Full)
            Return True
        End If
        Using dr As New SafeExclusiveDataReader(TActivities.SelectOne(_activityId))
            If dr.Read Then
                FetchObject(dr, Nothing, WellaBex.DataLayer.FillRecordParameters.Full)
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    ''' <summary>
    ''' The ID is read back from the row object after Insert. Attachments are saved only after the
    ''' activity row has been written.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim act As New TActivities
        FillParameters(act)

        act.Insert(Me)
        _activityId = act.ActivityId

        UpdateChildren()
    End Sub

    ''' <summary>
    ''' Inserts the current activity to the specified parent object.
    ''' </summary>
    ''' <param name="parentID">The parentID.</param>
    ''' <param name="typeID">The type ID.</param>
    Friend Overloads Sub Insert(ByVal parentID As Guid, ByVal typeID As ObjectTypeID)
        ' Records the parent as the source, with a lead lookup for the contact, and then saves.
        SetSourceObject(parentID, CType(typeID, Guid))
        SaveObject()
    End Sub

    ''' <summary>
    ''' Inserts the current activity to the specified contact.
    ''' </summary>
    ''' <param name="contact">The contact.</param>
    Friend Overloads Sub Insert(ByVal contact As Contact)
        ' Sets the contact field directly, without a change notice, and then saves.
        _contactId = contact.ContactId
        SaveObject()
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' MyBase.IsDirty ignores attachments. When only attachments changed, the row is not
        ' rewritten, but the attachments are still saved.
        If Not MyBase.IsDirty Then
            UpdateChildren()
            Return
        End If

        Dim act As New TActivities
        FillParameters(act)

        act.Update(Me)

        UpdateChildren()
    End Sub

    ''' <summary>
    ''' Runs the update directly rather than through the data portal, then marks the object old
    ''' itself.
    ''' </summary>
    Friend Sub Update() ' for follow up
        DataPortal_Update()
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Only attachments already loaded are saved. An unloaded list is left alone.
    ''' </summary>
    Private Sub UpdateChildren()
        If _attachments IsNot Nothing Then _
                Me._attachments.SaveObject()
    End Sub

    ''' <summary>
    ''' Dirty when the activity's own fields changed or when loaded attachments are dirty.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Not MyBase.IsDirty Then
                If _attachments Is Nothing OrElse Not _attachments.IsDirty Then
                    Return False
                End If
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Invalid when the activity's own rules fail or when loaded attachments are invalid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid OrElse (_attachments IsNot Nothing AndAlso Not _attachments.IsValid) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

#Region "Delete"
    ''' <summary>
    ''' The row is deleted first. GetAttachments then forces the attachments to load, each one is
    ''' authorized and deleted, and the list is saved to apply the deletions. The loop runs over a
    ''' ToArray snapshot of the list.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New CriteriaWithID(_activityId))
        Dim atts As ObjectAttachments = GetAttachments()
        If atts IsNot Nothing Then
            For Each att As ObjectAttachment In atts.ToArray
                ConnectionManager.AuthorizeDelete(att.Id, "Cascade delete from activity")
                att.DeleteSelf()
            Next
            GetAttachments.SaveObject()
        End If
    End Sub
    Private Overloads Sub DataPortal_Delete(ByVal criteria As CriteriaWithID)
        TActivities.Delete(criteria.ObjectID, Settings.DelArgs(ObjectTypeID.ActivityID))
    End Sub

    ''' <summary>
    ''' command to delete the current object from the db
    ''' </summary>
    ''' <remarks>triggered by the windows forms show, follow-up, and the view,
    ''' nested in the case object, when deleting an activity.</remarks>
    Friend Shadows Sub DeleteSelf()
        ' A new object has no row, so nothing is deleted. Afterwards the object is marked new, so
        ' a later save inserts it again.
        If MyBase.IsNew Then Return
        DataPortal_DeleteSelf()
        Me.MarkNew()
    End Sub
#End Region

    ''' <summary>
    ''' Copies every field into the row object. An empty owner is replaced with the current user and
    ''' kept in the field. An empty status is written as "In Process" without changing the field.
    ''' </summary>
    Private Sub FillParameters(ByVal activityTable As TActivities)
        activityTable.ActivityId = _activityId
        activityTable.ActivityTypeId = _activityTypeId
        activityTable.Description = _description
        activityTable.Notes = _notes
        activityTable.StartDate = _startDate
        activityTable.CompletedDate = _completedDate
        If _ownerID = Guid.Empty Then _
            _ownerID = ConnectionManager.UserId
        activityTable.OwnerID = _ownerID
        activityTable.ContactId = _contactId
        activityTable.UsedCoord = _usedCoord
        If String.IsNullOrEmpty(_status) Then
            activityTable.Status = "In Process"
        Else
            activityTable.Status = _status
        End If
        activityTable.SourceObjectID = _sourceObjectID
        activityTable.SourceObjectTypeID = _sourceObjectTypeID
        activityTable.CaseID = CaseID
        activityTable.CampaignId = CampaignId
    End Sub


#End Region


#Region "integration"

    ''' <summary>
    ''' True for the text placeholder, or while the attachment loader has started and is still
    ''' loading. The Initialized check keeps an unstarted loader from counting as loading.
    ''' </summary>
    Public ReadOnly Property IsLoading As Boolean Implements IDetailData.IsLoading
        Get
            If _isLoading Then Return True
            ' make sure attachments are loaded
            If _attachmentsAsync.Initialized AndAlso _
                    _attachmentsAsync.IsLoading Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds a placeholder child that is already marked old and loading, with the text stored as
    ''' the subject directly, bypassing the 128-character limit and change notice.
    ''' </summary>
    Friend Sub New(ByVal text As String)
        MyBase.New()
        MarkAsChild()
        _isLoading = True
        _description = text
        MarkOld(True)
    End Sub

#End Region

    ''' <summary>
    ''' Always empty; an activity reports no lead here.
    ''' </summary>
    Protected ReadOnly Property LeadID() As Guid Implements ILeadSubObject.LeadID
        Get
            Return Guid.Empty
        End Get
    End Property

    ''' <summary>
    ''' Always reports False, and assignments are ignored.
    ''' </summary>
    Protected Property AllowEdit() As Boolean Implements ITaskData.AllowEdit
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' The Task view is built once and then reused. The field is NonSerialized, so after
    ''' deserialization it is rebuilt on first use.
    ''' </summary>
    Public ReadOnly Property DetailData() As Object Implements IDetailDataProvider.DetailData
        Get
            If _reflectedToTask Is Nothing Then
                _reflectedToTask = Task.Copy(Me)
            End If
            Return _reflectedToTask
        End Get
    End Property

    ''' <summary>
    ''' Reads the base class's CreationDate rather than this class's Creation property.
    ''' </summary>
    Protected ReadOnly Property CreationDate() As Date Implements ITaskData.CreationDate
        Get
            Return MyBase.CreationDate
        End Get
    End Property

    ''' <summary>
    ''' The owner doubles as the creator, so SetCreatorID changes the owner and raises its change
    ''' notices.
    ''' </summary>
    Protected ReadOnly Property CreatorID() As Guid Implements ITaskData.CreatorID
        Get
            Return OwnerId
        End Get
    End Property

    Protected Sub SetCreatorID(ByVal value As Guid) Implements ITaskData.SetCreatorID
        OwnerId = value
    End Sub

    ''' <summary>
    ''' The mode is ignored, and the lazily fetched contact is returned.
    ''' </summary>
    Public Function GetContactData(ByVal mode As ContactDataMode) As IContactData Implements IHasContactData.GetContactData
        Return ContactInfo
    End Function

    ''' <summary>
    ''' Always Nothing, and assigned values are discarded.
    ''' </summary>
    Public Property AssociatedEmails() As String() Implements ITaskData.AssociatedEmails
        Get
            '' coming from activity
            Return Nothing
        End Get
        Set(ByVal value As String())
            '' coming from activity
        End Set
    End Property

#Region "IActivity"

    Public Property CampaignId() As Guid
        Get
            Return _campaignId
        End Get
        Set(ByVal value As Guid)
            ' Raises a change notice only when the campaign actually changes.
            If _campaignId <> value Then
                _campaignId = value
                PropertyHasChanged("CampaignId")
            End If
        End Set
    End Property

#End Region
End Class
