Imports WellaBex.CommonData
Imports WellaBex.DataLayer.TObjectAttachments
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData.MetaData
Imports WellaBex.DataLayer
Imports Csla.Data

''' <summary>
''' Child collection of the attachments that belong to one record, identified by SourceObjectID
''' and SourceObjectTypeID. Lists built from a reader or the Loading placeholder have an empty
''' SourceObjectID.
''' </summary>
<Serializable()> _
Public Class ObjectAttachments
    Inherits CslaBusinessCollectionBase(Of ObjectAttachments, ObjectAttachment)
    Implements IAttachmentCollection, System.IFormattable, ISubObject

#Region " Business Methods "
    Private _sourceObjectID As Guid
    Private _sourceObjectTypeID As ObjectTypeID

    ''' <summary>
    ''' Returns the collection itself rather than a copy, so callers enumerate the current
    ''' items.
    ''' </summary>
    Public Overloads Function GetAttachments() As IEnumerable(Of IAttachmentInfo) Implements IAttachmentCollection.GetAttachments
        Return Me
    End Function

    Public Shared ReadOnly Property Supported() As Boolean
        Get
            ' Attachments are only available when the connected database is at version 32 or
            ' later.
            Return ConnectionManager.CurrentDatabaseVersion >= 32
        End Get
    End Property

    Public ReadOnly Property SourceObjectID() As Guid Implements ISubObject.SourceObjectID
        Get
            Return _sourceObjectID
        End Get
    End Property

    Public ReadOnly Property SourceObjectTypeID() As ObjectTypeID Implements ISubObject.SourceObjectTypeID
        Get
            Return _sourceObjectTypeID
        End Get
    End Property

    Protected Overrides Function AddNewCore() As Object
        ' A new attachment needs an owning record. Lists without a SourceObjectID throw here
        ' instead of creating an orphan.
        If _sourceObjectID = Guid.Empty Then Throw New InvalidOperationException
        Dim newItem = ObjectAttachment.NewObjectAttachment(_sourceObjectID, _sourceObjectTypeID, True)
        Add(newItem)
        Return newItem
    End Function

    ''' <summary>
    ''' Creates a new object to hold a record from the database
    ''' </summary>
    ''' <param name="dr">Safe database reader, expended to include extra methods for the CSLA framework</param>
    Friend Shared Function GetObjectAttachments(ByVal dr As SafeDataReader) As ObjectAttachments

        Return New ObjectAttachments(dr)
    End Function

#End Region

#Region "Construction"

    ''' <summary>
    ''' Create a list to bind to in the user interface
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation
        ' Use shared factory methods instead
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Create a list populated with the given items
    ''' </summary>
    Private Sub New(list As IEnumerable(Of ObjectAttachment))
        MarkAsChild()
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Create a list populated from the physical database
    ''' </summary>
    ''' <param name="dr">Database data reader wrapper used to populate the list</param>
    ''' <remarks>Shouldn't be called by user code.  REALLY SHOULDN'T!</remarks>
    Private Sub New(ByVal dr As SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

    Private Sub Fetch(ByVal dr As SafeDataReader)
        StartFetch()
        While dr.Read()
            Add(ObjectAttachment.GetObjectAttachment(dr, True))
        End While
        EndFetch()
    End Sub

    Public Function CreateNewAttachment() As IAttachmentInfo Implements IAttachmentCollection.CreateNewAttachment
        ' Unlike AddNewCore, this returns Nothing when there is no owner. The attachment it
        ' creates is not added to this list.
        If _sourceObjectID = Guid.Empty Then Return Nothing
        Return ObjectAttachment.NewObjectAttachment(_sourceObjectID, _sourceObjectTypeID, True)
    End Function

    ''' <summary>
    ''' Gives target the attachments of this list (as an edit form passes the attachments it showed on to the record
    ''' it saves): each one that target's own list lacks (same title and path) is added there as a new attachment of
    ''' target, and a file of it already in the local cache is queued for upload under the new attachment. Copying a
    ''' list onto its own owner changes nothing.
    ''' </summary>
    Public Sub CopyTo(ByVal target As IObjectAttachmentsContainer)
        Dim dest As ObjectAttachments = target.GetAttachments()
        If dest Is Nothing OrElse dest Is Me Then Return
        For Each item As ObjectAttachment In Me.ToArray()
            Dim source As ObjectAttachment = item
            If dest.Any(Function(x) x.Title = source.Title AndAlso x.Path = source.Path) Then Continue For
            Dim copy As ObjectAttachment = dest.AddNew()
            copy.Title = source.Title
            copy.Path = source.Path
            copy.Note = source.Note
            Dim cached As String = AttachmentsHelper.GetPathToFile(source.AttachmentID, AttachmentType.VariousObject, source.Path)
            If IO.File.Exists(cached) Then
                AttachmentsHelper.Save(copy.AttachmentID, AttachmentType.VariousObject, New IO.FileInfo(cached))
            End If
        Next
    End Sub

#End Region

#Region "Factory Methods"
    Public Sub New(ByVal id As Guid, type As ObjectTypeID)
        Me.New()
        _sourceObjectID = id
        _sourceObjectTypeID = type
    End Sub

    Shared _loading As ObjectAttachments
    Public Shared ReadOnly Property Loading() As ObjectAttachments
        Get
            ' Created on first access and then shared by every caller. Its single "Loading..."
            ' item has no owner, so AddNew on it throws.
            If _loading Is Nothing Then _loading = New ObjectAttachments(New ObjectAttachment() {New ObjectAttachment("Loading...")})
            Return _loading
        End Get
    End Property

    Public Sub FetchFromDatabase()
        ' Cleared first so that a reload replaces the items instead of appending duplicates.
        Me.Clear()
        Using DatabaseHelper.Instance.LockCrossThreads
            Using dr As New SafeExclusiveDataReader(SelectAllByObject(SourceObjectID, SourceObjectTypeID))
                Do While dr.Read
                    Dim obj = ObjectAttachment.GetObjectAttachment(dr, True)
                    ' Goes to Items directly, bypassing Add and InsertItem, so no per-item
                    ' change notification is raised during the load.
                    Items.Add(obj)
                Loop
            End Using
        End Using
    End Sub
#End Region

#Region "String methods"

    Public Overrides Function ToString() As String
        Return DirectCast(Me, IFormattable).ToString(Nothing, Nothing)
    End Function

    Private Function System_IFormattable_ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
        ' The format argument is used as the separator, not as a format string. Titles "A" and
        ' "B" with no format give "A, B".
        If String.IsNullOrEmpty(format) Then
            format = ", "
        End If

        Dim strings As String
        Try
            strings = String.Join(format, (From x In Items Select x.Title).ToArray)
        Catch ex As Exception
            ' Retries over an array copy of the items when the query over the live list
            ' throws.
            strings = String.Join(format, (From x In Items.ToArray Select x.Title).ToArray) 'converts to array because the concurrent list does not like the inner query
        End Try

        Return strings
    End Function

#End Region

End Class
