' Represents one attachment record that belongs to a contact, as a CSLA business object holding
' title, path, document type, note, contact reference and audit dates. Shared factory methods go
' through the DataPortal to create, fetch or delete an attachment. The reader constructor and the
' Friend Insert, Update and DeleteSelf methods let a parent Contact load and save attachments as
' children. FetchObject fills the fields from a reader row, and FillParameters copies them into a
' TAttachments object for insert or update. Deleting removes the database row and then the
' buffered upload files for the same id.
Imports System.IO
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer.TAttachments
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

<Serializable()> Public NotInheritable Class Attachment
    Inherits CslaBusinessBase(Of Attachment)
    Implements IDetailData, IContactRefObject, IAttachmentInfo, IHasAuditInfo

#Region " Criteria "

    ''' <summary>
    ''' Carries only the attachment id; passing this type routes DataPortal.Fetch and
    ''' DataPortal.Delete to the overloads that take Criteria.
    ''' </summary>
    <Serializable()> Protected Class Criteria
        Public AttachmentId As Guid

        Public Sub New(ByVal attachmentId As Guid)
            Me.AttachmentId = attachmentId
        End Sub
    End Class

    ''' <summary>
    ''' Carries the owning contact id and routes DataPortal.Create to the overload that presets
    ''' ContactId.
    ''' </summary>
    Protected Class RootCriteria
        Public ContactId As Guid

        Public Sub New(ByVal contactId As Guid)
            Me.ContactId = contactId
        End Sub
    End Class

#End Region

#Region " Properties "

    ''' <summary>
    ''' DataObjectField(True, True) marks the id as primary key and identity for data binding.
    ''' </summary>
    <ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property AttachmentId() As Guid
        Get
            Return Me._attachmentId
        End Get
    End Property
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _attachmentId
        End Get
    End Property
    ''' <summary>
    ''' The initializer gives every new instance a non-empty key before any DataPortal call;
    ''' FetchObject and DataPortal_Insert may overwrite it.
    ''' </summary>
    Private _attachmentId As Guid = Guid.NewGuid()

    Public Property Title() As String Implements IAttachmentInfo.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            ' Nothing is turned into an empty string so comparisons and the max-length rules never
            ' see a null, and assigning an equal value raises no change notification and leaves
            ' the object clean.
            If value Is Nothing Then value = String.Empty
            If _title <> value Then
                _title = value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property
    Private _title As String = String.Empty

    Public Property Path() As String Implements IAttachmentInfo.Path
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _path <> value Then
                _path = value
                PropertyHasChanged("Path")
            End If
        End Set
    End Property
    Private _path As String = String.Empty

    Public Property DocumentType() As String
        Get
            Return _documentType
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _documentType <> value Then
                _documentType = value
                PropertyHasChanged("DocumentType")
            End If
        End Set
    End Property
    Private _documentType As String = String.Empty

    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _note <> value Then
                _note = value
                PropertyHasChanged("Note")
            End If
        End Set
    End Property
    Private _note As String = String.Empty

    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    ''' <summary>
    ''' Both audit dates default to the local time the object was built and change only when a row
    ''' is fetched; FillParameters does not pass them to the table object.
    ''' </summary>
    Private _creationDate As Date = Date.Now()

    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private _lastEditDate As Date = Date.Now()

    Public Property ContactId() As Guid Implements IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
        Set(ByVal value As Guid)
            ' Assigning the same contact id leaves the object clean.
            If _contactId <> value Then
                _contactId = value
                PropertyHasChanged("ContactId")
            End If
        End Set
    End Property
    Private _contactId As Guid = Guid.Empty

#End Region

#Region " Validation Rules "
    ''' <summary>
    ''' The attachment id is the identity value the CSLA base uses for this object.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _attachmentId
    End Function

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' AddCustomRules is empty, so every rule in effect is one of the per-type rules added by
    ''' AddBusinessRules.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' Title may hold up to 128 characters, Path is required and up to 256, DocumentType up to
        ' 32 and Note up to 500000; an empty path or a 300-character path makes the object
        ' invalid.
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Title", 128))
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Path")
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Path", 256))
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("DocumentType", 32))
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Note", 500000))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Factory Methods"

    ''' <summary>
    ''' The private constructor forces callers through the factory methods.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The child mark is set before loading, so the object is saved through its parent, and
    ''' FetchObject leaves it old and clean.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewAttachment(ByVal conactId As Guid) As Attachment
        ' An empty contact id is rejected before any DataPortal call.
        If conactId.Equals(Guid.Empty) Then
            Throw New ArgumentException("conactId")
        End If
        Return DataPortal.Create(Of Attachment)(New RootCriteria(conactId))
    End Function

    ''' <summary>
    ''' Friend, so only this assembly can build an attachment from a reader already positioned on a
    ''' row.
    ''' </summary>
    Friend Shared Function GetAttachment(ByVal reader As SafeDataReader) As Attachment
        Return New Attachment(reader)
    End Function

    Public Shared Function GetAttachment(ByVal attachmentId As Guid) As Attachment
        Return DataPortal.Fetch(Of Attachment)(New Criteria(attachmentId))
    End Function

    Public Shared Sub DeleteAttachment(ByVal attachmentId As Guid)
        DataPortal.Delete(New Criteria(attachmentId))
    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' RunLocal keeps creation on the client, since no database access is needed.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' The field initializer has already set an id, so this assignment only runs if the id was
        ' emptied; the object is marked as a child even without a contact.
        If _attachmentId = Guid.Empty Then _attachmentId = Guid.NewGuid()
        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As RootCriteria)
        If _attachmentId = Guid.Empty Then _attachmentId = Guid.NewGuid()
        _contactId = criteria.ContactId
        MarkAsChild()

    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' When no row matches, the object keeps its defaults, including the generated id, and no
        ' error is raised.
        Using dr As New SafeExclusiveDataReader(TAttachments.SelectOne(criteria.AttachmentId))
            If dr.Read Then
                FetchObject(dr)
            End If
        End Using
    End Sub

    'DataPortal_Fetch helper
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        ' Dates are read as UTC and turned into local time; the closing MarkOld(True) marks the
        ' object as existing and clean so it is not inserted again.
        _attachmentId = dr.GetGuid("AttachmentId")
        _title = dr.GetString("Title")
        _path = dr.GetString("Path")
        _documentType = dr.GetString("DocumentType")
        _note = dr.GetString("Note")
        _contactId = dr.GetGuid("ContactId")
        _creationDate = dr.GetDateTimeUtc("CreationDate").ToLocalTime()
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate").ToLocalTime()
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim attachmentTable As New TAttachments()
        FillParameters(attachmentTable)
        ' After the insert the id is read back from the table object, so any value set there
        ' replaces the local one.
        attachmentTable.Insert(Me)
        _attachmentId = attachmentTable.AttachmentId

    End Sub

    ''' <summary>
    ''' The parent's contact id is copied first, so the saved row always points to the contact that
    ''' owns this attachment.
    ''' </summary>
    Friend Sub Insert(ByVal contact As Contact)
        _contactId = contact.ContactId
        SaveObject()
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' A clean object skips the database round-trip.
        If Not IsDirty Then Exit Sub
        Dim attachmentTable As New TAttachments()
        FillParameters(attachmentTable)

        attachmentTable.Update(Me)

    End Sub

    ''' <summary>
    ''' MarkOld(True) clears the dirty state after the update, including when DataPortal_Update
    ''' returned early.
    ''' </summary>
    Friend Sub Update(ByVal contact As Contact)
        _contactId = contact.ContactId
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Self-deletion reuses the criteria-based delete, so both paths remove the row and the
        ' buffered files.
        DataPortal_Delete(New Criteria(_attachmentId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' The row goes first; then every buffered "<id>_*.csat" file for this id is removed
        ' through AttachmentsHelper.DeleteFromUploadQueue.
        TAttachments.Delete(criteria.AttachmentId, Settings.DelArgs(ObjectTypeID.AttachmentID))
        AttachmentsHelper.DeleteFromUploadQueue(criteria.AttachmentId)
    End Sub

    Friend Sub DeleteSelf(ByVal contact As Contact)
        ' An unsaved object has no row, so nothing is deleted; after a delete, MarkNew makes a
        ' later save insert the object instead of updating a missing row.
        If IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Only the editable fields and the keys are copied; the audit dates and the loading flag are
    ''' not.
    ''' </summary>
    Private Sub FillParameters(ByVal attachmentTable As TAttachments)
        attachmentTable.AttachmentId = _attachmentId
        attachmentTable.Title = _title
        attachmentTable.Path = _path
        attachmentTable.DocumentType = _documentType
        attachmentTable.Note = _note
        attachmentTable.ContactId = _contactId
    End Sub

#End Region

    Public ReadOnly Property IsAvailable() As Boolean Implements IAttachmentInfo.IsAvailable
        Get
            ' Always True; no file check is made here.
            Return True
        End Get
    End Property

    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property
    Private _isLoading As Boolean

#Region " OutlookSync "

    ''' <summary>
    ''' Builds a child that holds only a title, flagged as loading and marked old and clean, so it
    ''' is neither treated as new nor saved as dirty.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        _isLoading = True
        _title = data
        MarkAsChild()
        MarkOld(True)
    End Sub

#End Region


End Class
