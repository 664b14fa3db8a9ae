Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla

''' <summary>
''' One file attached to any object (an activity, an e-mail, ...), kept in the ObjectAttachments
''' table. SourceObjectID and SourceObjectTypeID name the object it belongs to; Path is the
''' attached file.
''' </summary>
<Serializable()> _
Public NotInheritable Class ObjectAttachment
    Inherits CslaBusinessBase(Of ObjectAttachment)
    Implements IAttachmentInfo
    Implements IHasAuditInfo
    Implements IDetailData

#Region " Fields "
    ''' <summary>
    ''' A new attachment has its id before it is stored, so the upload queue can use it.
    ''' </summary>
    Private _attachmentID As Guid = Guid.NewGuid
    Private _sourceObjectID As Guid
    Private _sourceObjectTypeID As Guid
    Private _title As String = String.Empty
    Private _path As String = String.Empty
    Private _note As String = String.Empty
    Private _creationDate As Date = Date.Now
    Private _lastEditDate As Date = Date.Now
#End Region

#Region " Properties "
    Public ReadOnly Property AttachmentID() As Guid
        Get
            Return _attachmentID
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _attachmentID
        End Get
    End Property

    Public ReadOnly Property SourceObjectID() As Guid
        Get
            Return _sourceObjectID
        End Get
    End Property

    Public ReadOnly Property SourceObjectTypeID() As Guid
        Get
            Return _sourceObjectTypeID
        End Get
    End Property

    Public Property Title() As String Implements IAttachmentInfo.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 128)
            If _title <> value Then
                _title = value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attached file (the FileName column).
    ''' </summary>
    Public Property Path() As String Implements IAttachmentInfo.Path
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 256)
            If _path <> value Then
                _path = value
                PropertyHasChanged("Path")
            End If
        End Set
    End Property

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

    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Public ReadOnly Property IsAvailable() As Boolean Implements IAttachmentInfo.IsAvailable
        Get
            Return True
        End Get
    End Property
#End Region

#Region " Business Rules "
    Protected Overrides Function GetIdValue() As Object
        Return _attachmentID
    End Function
#End Region

#Region " Factory Methods "
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A new attachment of the given object. A child is saved through its ObjectAttachments list.
    ''' </summary>
    Public Shared Function NewObjectAttachment(ByVal sourceObjectID As Guid, ByVal sourceObjectTypeID As ObjectTypeID, ByVal isChild As Boolean) As ObjectAttachment
        Dim result As New ObjectAttachment()
        result._sourceObjectID = sourceObjectID
        result._sourceObjectTypeID = sourceObjectTypeID
        If isChild Then result.MarkAsChild()
        result.MarkNew()
        Return result
    End Function

    Friend Shared Function GetObjectAttachment(ByVal reader As Csla.Data.SafeDataReader, ByVal isChild As Boolean) As ObjectAttachment
        Dim result As New ObjectAttachment()
        If isChild Then result.MarkAsChild()
        result.FetchObject(reader)
        Return result
    End Function

    ''' <summary>
    ''' The stored attachment with this id, or Nothing when there is none.
    ''' </summary>
    Public Shared Function GetObjectAttachment(ByVal attachmentID As Guid) As ObjectAttachment
        Using reader As New SafeExclusiveDataReader(TObjectAttachments.SelectOne(attachmentID))
            If reader.Read Then Return GetObjectAttachment(reader, False)
        End Using
        Return Nothing
    End Function
#End Region

#Region " Data Access "
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _attachmentID = dr.GetGuid("AttachmentID")
        _sourceObjectID = dr.GetGuid("SourceObjectID")
        _sourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
        _path = dr.GetString("FileName")
        _title = dr.GetString("Title")
        _note = dr.GetString("Note")
        _creationDate = dr.GetDateTimeUtc("CreationDate").ToLocalTime
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate").ToLocalTime
        MarkOld(True)
    End Sub

    Private Function GetTable() As TObjectAttachments
        Dim table As New TObjectAttachments
        table.AttachmentID = _attachmentID
        table.SourceObjectID = _sourceObjectID
        table.SourceObjectTypeID = _sourceObjectTypeID
        table.FileName = _path
        table.Title = _title
        table.Note = _note
        Return table
    End Function

    Protected Overrides Sub DataPortal_Insert()
        GetTable().Insert(Me)
    End Sub

    Protected Overrides Sub DataPortal_Update()
        If IsDirty Then
            GetTable().Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        TObjectAttachments.Delete(_attachmentID, Settings.DelArgs(ObjectTypeID.ObjectAttachmentID))
    End Sub

    ''' <summary>
    ''' Deletes the stored row, if any, and the file's entry in the upload queue. The attachment
    ''' then counts as new, so deleting it again touches nothing.
    ''' </summary>
    Friend Sub DeleteSelf()
        If Not IsNew Then
            DataPortal_DeleteSelf()
            MarkNew()
        End If
        AttachmentsHelper.DeleteFromUploadQueue(_attachmentID)
    End Sub
#End Region

#Region " Loading placeholder "
    ''' <summary>
    ''' The placeholder item of ObjectAttachments.Loading; only it reports IsLoading.
    ''' </summary>
    Public Sub New(ByVal text As String)
        _title = text
        _isLoading = True
        Me.MarkOld()
    End Sub

    Private _isLoading As Boolean

    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property
#End Region

End Class
