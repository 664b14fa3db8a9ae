' Maps Outlook sync data onto WellaBex business objects. It wraps contacts as IActivityContainer
' values, builds activities from ActivityData, and saves them together with their attachments.
' CreateActivity fills a new activity and records it in a single process-wide cache keyed by the
' ActivityData instance. When InsertEmail is later given that same instance, it picks up the
' cached activity, so edits made in between are kept. Contacts pass in and out through Wrap, which
' yields Nothing for a missing contact or one with an empty Id. InsertEmail expects its contact to
' be an ActivityContainer built here, and it saves that contact before linking the activity to it.
Imports System.ComponentModel.Composition
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports WellaBex.Utils
Imports System.IO
Imports System.Linq

<DefaultService(GetType(IOutlookSyncUploadActivityFactory))> _
Public Class OutlookSyncUploadActivityFactory
    Implements IOutlookSyncUploadActivityFactory

    ''' <summary>
    ''' Holds one activity and the ActivityData it was built from. The contact argument is accepted
    ''' but neither stored nor used when matching.
    ''' </summary>
    Private Class ActivityHolder
        Private _lastData As ActivityData
        Private _lastActivity As Activity
        Public Sub SetValue(activity As Activity, data As ActivityData, contact As IActivityContainer)
            _lastData = data
            _lastActivity = activity
        End Sub

        ''' <summary>
        ''' Matching is by reference, not by content, so an equal but distinct ActivityData misses
        ''' and calls CreateActivity. CreateActivity already refreshes the cache itself, so the
        ''' SetValue below stores the same pair again.
        ''' </summary>
        Public Function PickValue(data As ActivityData, contact As IActivityContainer) As Activity
            Dim picked = If(_lastData Is data, _lastActivity, Nothing)
            If picked Is Nothing Then
                picked = CreateActivity(data, contact)
                SetValue(picked, data, contact)
            End If
            Return picked
        End Function
    End Class

    ''' <summary>
    ''' Shared, so there is one slot for the whole process: a second CreateActivity call with other
    ''' data replaces the first pair before it is inserted.
    ''' </summary>
    Private Shared ReadOnly _activityHolder As New ActivityHolder()

    ''' <summary>
    ''' Adapts an IContactInfo to IActivityContainer. ContactId and LeadId return Guid.Empty
    ''' (Nothing for a Guid) when the wrapped object lacks the matching reference interface.
    ''' </summary>
    Public Class ActivityContainer
        Implements IActivityContainer

        Private ReadOnly _data As IContactInfo

        Public Sub EnsureSaved()
            ' Data must implement ICslaTransition, otherwise this cast throws
            ' InvalidCastException.
            Dim ta = DirectCast(Data, ICslaTransition)
            ' Only dirty objects are written, so calling this on an unchanged contact does not
            ' save it again.
            If ta.IsDirty Then
                Data.SaveObject()
            End If
        End Sub

        Public ReadOnly Property Data As IContactInfo
            Get
                Return _data
            End Get
        End Property

        Public Sub New(source As IContactInfo)
            _data = source
        End Sub

        Public ReadOnly Property ContactId As Guid Implements IContactRefObject.ContactId
            Get
                Dim c = TryCast(_data, IContactRefObject)
                If c Is Nothing Then
                    Return Nothing
                End If
                Return c.ContactId
            End Get
        End Property

        Public ReadOnly Property LeadId As Guid Implements CommonData.ILeadRefObject.LeadId
            Get
                Dim c = TryCast(_data, BusinessLayer.ILeadRefObject)
                If c Is Nothing Then
                    Return Nothing
                End If
                Return c.LeadID
            End Get
        End Property

        Public ReadOnly Property Id As Guid Implements IActivityContainer.Id
            Get
                Return _data.Id
            End Get
        End Property

        Public ReadOnly Property Name As String Implements IActivityContainer.Name
            Get
                Return _data.ContactName.GetFullName
            End Get
        End Property

        Public ReadOnly Property Email As String Implements IActivityContainer.Email
            Get
                Return _data.Email
            End Get
        End Property

        Public ReadOnly Property CompanyName As String Implements IActivityContainer.CompanyName
            Get
                Return _data.CompanyName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Builds an unsaved contact from the recipient's details. Wrap returns Nothing if that new
    ''' contact's Id is still empty.
    ''' </summary>
    Public Function CreateStub(ByVal email As EmailRecipientInfo) As IActivityContainer Implements IOutlookSyncUploadActivityFactory.CreateStub
        Return Wrap(BusinessLayer.Contact.NewContact(email))
    End Function

    Public Function InsertEmail(ByVal data As ActivityData, ByVal contact As IActivityContainer, setAccount As NameWithId?) As ExceptionInfo Implements IOutlookSyncUploadActivityFactory.InsertEmail
        Dim uploadActivity = _activityHolder.PickValue(data, contact)
        Dim targetContact As IContactInfo = Nothing
        If contact IsNot Nothing Then
            ' DirectCast throws InvalidCastException for any IActivityContainer not created by
            ' this class. EnsureSaved runs first so that a new stub contact is stored before the
            ' account and the activity are linked to it.
            Dim c = DirectCast(contact, ActivityContainer)
            c.EnsureSaved()
            targetContact = c.Data
            If setAccount IsNot Nothing Then
                ' add to account
                Dim checkLink As IContactRefObject = TryCast(targetContact, IContactRefObject)
                If checkLink IsNot Nothing Then
                    Dim contact1 = GlobalCache.Instance.FetchContact(checkLink)
                    If contact1 IsNot Nothing Then
                        ' An explicit account id is used as given. With an empty id, the name is
                        ' looked up, and if no account has it, a new account with that name and a
                        ' primary branch is saved. For example, (Guid.Empty, "North") links to the
                        ' existing North account or to a newly created one. If both id and name
                        ' are empty, AccountId is set to Guid.Empty.
                        Dim accountId = setAccount.Value.Id
                        If accountId = Guid.Empty Then
                            Dim accountName = setAccount.Value.Name
                            If Not String.IsNullOrEmpty(accountName) Then
                                Dim targetAccount = BusinessLayer.Account.GetAccount(accountName, Guid.Empty)
                                If targetAccount Is Nothing Then
                                    targetAccount = BusinessLayer.Account.NewAccount
                                    targetAccount.CoreName = accountName
                                    targetAccount.GetPrimaryBranch()
                                    targetAccount.AcceptAndSave()
                                End If
                                accountId = targetAccount.AccountId
                            End If
                        End If
                        contact1.AccountId = accountId
                        contact1.SaveObject()
                    End If
                End If
                ' When the target is also a lead sub-object, the account name is copied into the
                ' cached lead's CompanyName. With an id-only setAccount, that name can be empty.
                Dim leadLink As ILeadSubObject = TryCast(targetContact, ILeadSubObject)
                If leadLink IsNot Nothing Then
                    Dim lead1 = GlobalCache.Instance.FetchLead(leadLink)
                    If lead1 IsNot Nothing Then
                        lead1.CompanyName = setAccount.Value.Name
                    End If
                End If
            End If
            ' Applied even if the cached activity was built with another contact, so the contact
            ' passed here is the one the activity ends up with.
            uploadActivity.SetContact(targetContact)
        End If
        ' An activity with neither a contact id nor a source object id is refused with a
        ' user-facing error and not saved. With a null contact argument, the outcome depends on
        ' what CreateActivity or the dialog already set.
        If uploadActivity.ContactId <> Guid.Empty OrElse uploadActivity.SourceObjectID <> Guid.Empty Then
            ' Files given by full path are queued for upload under their attachment id (as the
            ' attachments tab does), so the caller may remove its scratch copies afterwards.
            Dim attachments As ObjectAttachments = uploadActivity.GetAttachments
            If attachments IsNot Nothing Then
                For Each att As ObjectAttachment In attachments
                    ' For example, an existing C:\Temp\msg.msg is stored under its AttachmentID
                    ' and its Path becomes msg.msg. Relative paths and paths to missing files are
                    ' left unchanged.
                    If Path.IsPathRooted(att.Path) AndAlso File.Exists(att.Path) Then
                        AttachmentsHelper.Save(att.AttachmentID, AttachmentType.VariousObject, New FileInfo(att.Path))
                        att.Path = Path.GetFileName(att.Path)
                    End If
                Next
            End If
            uploadActivity.SaveObject()
            If targetContact IsNot Nothing Then
                ' The contact's activity list is loaded synchronously before the append, so Add
                ' works on the full list and the following contact save includes the new activity.
                targetContact.ActivityLoader.EnsureLoadInSync()
                targetContact.GetActivities.Add(uploadActivity)
                targetContact.SaveObject()
            End If
            Return ExceptionInfo.Success
        Else
            Dim info As New ExceptionInfo()
            info.UserFriendlyError = "Cannot save activity: contact not specified"
            Return info
        End If

    End Function

    ''' <summary>
    ''' Returns True only when the lookup by id yields an activity whose ID is not empty.
    ''' </summary>
    Public Function CheckActivityExists(ByVal id As Guid) As Boolean Implements IOutlookSyncUploadActivityFactory.CheckActivityExists
        Dim existingActivity = BusinessLayer.Activity.GetActivity(id)
        If existingActivity Is Nothing OrElse existingActivity.ID = Guid.Empty Then
            Return False
        End If
        Return True
    End Function

    Public Function LoadContact(ByVal id As Guid) As IActivityContainer Implements IOutlookSyncUploadActivityFactory.LoadContact
        Return FindActiveContact(id)
    End Function

    Public Function FindContact(info As EmailRecipientInfo) As IActivityContainer Implements IOutlookSyncUploadActivityFactory.FindContact
        Return Wrap(WellaBexApp.GetActiveContact(info))
    End Function

    Private Shared Function Wrap(source As IContactInfo) As IActivityContainer
        ' Comparing a Guid with Nothing tests it against Guid.Empty, so blank or unsaved contacts
        ' come back as Nothing rather than as a wrapper.
        If source IsNot Nothing AndAlso source.Id <> Nothing Then
            Return New ActivityContainer(source)
        End If
        Return Nothing
    End Function

    Public Shared Function FindActiveContact(id As Guid) As IActivityContainer
        Return Wrap(WellaBexApp.GetActiveContact(id))
    End Function

    Public Shared Function CreateActivity(data As ActivityData, contact As IActivityContainer) As BusinessLayer.Activity
        Dim obj = BusinessLayer.Activity.NewActivity(True, data.Id)
        ' Data without a type falls back to the known Email activity type.
        If data.ActivityTypeId <> Guid.Empty Then
            obj.ActivityTypeId = data.ActivityTypeId
        Else
            obj.ActivityTypeId = BusinessLayer.ActivityType.GetKnownType(ActivityKnownType.Email).ActivityTypeId
        End If
        obj.Notes = data.Body
        ' Notes are capped at 50000 characters; for example, a 60000-character body keeps only its
        ' first 50000.
        If obj.Notes IsNot Nothing AndAlso obj.Notes.Length > 50000 Then
            obj.Notes = obj.Notes.Substring(0, 50000)
        End If
        obj.Description = data.Subject
        If data.CompletedDate IsNot Nothing Then
            obj.CompletedDate = data.CompletedDate.Value
        End If
        If contact IsNot Nothing Then
            obj.SetContact(DirectCast(contact, ActivityContainer).Data)
        End If


        Dim attachments As ObjectAttachments = obj.GetAttachments
        If attachments IsNot Nothing Then
            ' When the activity exposes an attachment list, the first entry is always the message
            ' file itself, titled Email.
            Dim att As ObjectAttachment = attachments.AddNew()
            att.Path = data.MainAttachmentPath
            GCF.LogService.LogInformation("Email information saved to attachment from " & data.MainAttachmentPath)
            att.Title = "Email"
            Dim otherAttachmentPaths As String() = data.AdditionalAttachments
            ' Only a Nothing list triggers the folder scan, which then takes every file next to
            ' the main attachment; an empty array adds no extras. The main path is skipped by a
            ' case-insensitive comparison so it is not attached twice.
            If otherAttachmentPaths Is Nothing AndAlso Not String.IsNullOrEmpty(att.Path) Then
                otherAttachmentPaths = Directory.GetFiles(Path.GetDirectoryName(data.MainAttachmentPath))
            End If
            If otherAttachmentPaths IsNot Nothing Then
                For Each otherAttachmentPath In otherAttachmentPaths
                    If Not String.Equals(data.MainAttachmentPath, otherAttachmentPath, StringComparison.CurrentCultureIgnoreCase) Then
                        Dim att1 As ObjectAttachment = attachments.AddNew()
                        att1.Path = otherAttachmentPath
                    End If
                Next
            End If
        End If
        ' Recorded so that InsertEmail, given this same ActivityData instance, saves this object.
        _activityHolder.SetValue(obj, data, contact)
        Return obj
    End Function

    ''' <summary>
    ''' Looks the activity up by subject, sent date and email, and reports it only if it also has
    ''' the given id. The result carries just the contact name, and Nothing means no match.
    ''' </summary>
    Public Function CheckActivityExists(id As Guid, subject As String, dateSent As Date, email As String) As ActivityCheckData Implements IOutlookSyncUploadActivityFactory.CheckActivityExists
        Dim checking As WellaBex.BusinessLayer.Activity = WellaBex.BusinessLayer.Activity.GetActivity(subject _
                                                           , dateSent, Nothing, email, Guid.Empty, Guid.Empty)
        If checking IsNot Nothing AndAlso checking.ActivityId = id Then
            Dim ret = New ActivityCheckData()
            ret.ContactName = checking.Contact
            Return ret
        End If
        Return Nothing
    End Function

    Public Function GetMatchingContacts(ByVal searchMask As String) As IActivityContainer() Implements IOutlookSyncUploadActivityFactory.GetMatchingContacts
        Throw New NotImplementedException
    End Function

    Public Function GetAvailableActivityTypes() As CNamedObject() Implements IOutlookSyncUploadActivityFactory.GetAvailableActivityTypes
        ' Projects every activity type held in the global cache into its common-data form for the
        ' Outlook side.
        Return (From c In GlobalCache.Instance.GetActivityTypes
                Select c.ToCommonData()).ToArray()
    End Function

    Public Function GetMatchingAccounts(ByVal searchMask As String) As NameWithId() Implements IOutlookSyncUploadActivityFactory.GetMatchingAccounts
        Throw New NotImplementedException
    End Function

End Class
