Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.IntegrationServices
Imports Csla
''' <summary>
''' One file attachment of an account. Items loaded from a reader are children saved through
''' AccountAttachments. Items from GetAccountAttachment(Guid) are fetched through the data
''' portal and are not marked as children.
''' </summary>
<Serializable()> _
Public NotInheritable Class AccountAttachment
    Inherits CslaBusinessBase(Of AccountAttachment)
    Implements IAccountRefObject
    Implements IAttachmentInfo
    Implements IDetailData
    Implements IHasAuditInfo

#Region " Fields "
    ''' <summary>
    ''' A new attachment has an id before it is stored. DataPortal_Insert replaces it with the
    ''' id the table reports, and DeleteSelf uses it for the upload queue even when nothing was
    ''' stored.
    ''' </summary>
    Private _accountAttachmentId As Guid = Guid.NewGuid
    Private _title As String = String.Empty
    Private _path As String = String.Empty
    Private _documentType As String = String.Empty
    Private _note As String = String.Empty
    Private _accountId As Guid = Guid.Empty
    ''' <summary>
    ''' Local time, matching the UTC-to-local conversion in FetchObject. FillParameters does not
    ''' pass this value.
    ''' </summary>
    Private _creationDate As Date = Date.Now
#End Region


#Region " Properties "
    Private ReadOnly Property IAccountRefObject_AccountId() As Guid Implements CommonData.IAccountRefObject.AccountId
        Get
            Return AccountId
        End Get
    End Property
    Public ReadOnly Property AccountAttachmentId() As Guid
        Get
            Return _accountAttachmentId
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _accountAttachmentId
        End Get
    End Property
    Public Property Title() As String Implements IAttachmentInfo.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            'Call this method ALWAYS at the beginning of your property setters.
            'OR set title to either the max length of the field in the DB 
            'OR omit this call, but just make sure you disable the method AdjustValue in
            'the PropertyMngr. This would drop an exception if you pass a long string.
            BizUtils.AdjustValue(value, 128)
            If _title <> value Then
                _title = value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property
    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' No separate edit date is kept, so the reported last edit date is the creation date.
    ''' </summary>
    Private ReadOnly Property IHasAuditInfo_LastEditDate() As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return CreationDate
        End Get
    End Property

    Public Property Path() As String Implements IAttachmentInfo.Path
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            'Call this method ALWAYS at the beginning of your property setters.
            'OR set title to either the max length of the field in the DB 
            'OR omit this call, but just make sure you disable the method AdjustValue in
            'the PropertyMngr. This would drop an exception if you pass a long string.
            BizUtils.AdjustValue(value, 256)
            If _path <> value Then
                _path = value
                PropertyHasChanged("Path")
            End If
        End Set
    End Property
    Public Property DocumentType() As String
        Get
            Return _documentType
        End Get
        Set(ByVal value As String)
            'Call this method ALWAYS at the beginning of your property setters.
            'OR set title to either the max length of the field in the DB 
            'OR omit this call, but just make sure you disable the method AdjustValue in
            'the PropertyMngr. This would drop an exception if you pass a long string.
            BizUtils.AdjustValue(value, 32)
            If _documentType <> value Then
                _documentType = value
                PropertyHasChanged("DocumentType")
            End If
        End Set
    End Property
    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, so _note is never Nothing after a set.
            If value Is Nothing Then value = String.Empty
            If _note <> value Then
                _note = value
                PropertyHasChanged("Note")
            End If
        End Set
    End Property
    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal value As Guid)
            If _accountId <> value Then
                _accountId = value
                PropertyHasChanged("AccountId")
            End If
        End Set
    End Property
#End Region

#Region " IBusinessObject - Base functionality (boilerplate)."
    Protected Overrides Function GetIdValue() As Object
        Return _accountAttachmentId
    End Function
#End Region

#Region " Custom Business Rules "
    Private Sub AddCustomRules()
    End Sub
    Private Sub AddSharedCustomRules()
    End Sub
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub
#End Region

#Region " Common Formatting Rules "
    Private Sub AddSharedCommonRules()
    End Sub
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#Region " Factory Methods "
    Private Sub New()
        ' require use of factory methods
    End Sub
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MyBase.New()
        MarkAsChild()
        FetchObject(reader)
    End Sub
    ''' <summary>
    ''' Creates a new Account_attachment object for the given account.
    ''' </summary>
    Public Shared Function NewAccountAttachment(ByVal accountId As Guid) As AccountAttachment
        ' An empty account id is rejected here, so every attachment made by this factory is
        ' tied to an account.
        If accountId.Equals(Guid.Empty) Then
            Throw New ArgumentException("accountId")
        End If
        ' RootCriteria selects the DataPortal_Create overload that copies the account id.
        Return DataPortal.Create(Of AccountAttachment)(New RootCriteria(accountId))
    End Function
    Friend Shared Function GetAccountAttachment(ByVal reader As Csla.Data.SafeDataReader) As AccountAttachment
        Return New AccountAttachment(reader)
    End Function

    ''' <summary>
    ''' Retrieves the Account_attachment object that has the given identifier from the database.
    ''' </summary>
    ''' <param name="AccountAttachmentId"> the identifier of the Account_attachment object.</param>
    ''' <returns> an instance </returns>
    Public Shared Function GetAccountAttachment(ByVal accountAttachmentId As Guid) As AccountAttachment
        Return DataPortal.Fetch(Of AccountAttachment)(New Criteria(accountAttachmentId))
    End Function

    ''' <summary>
    ''' Deletes the Account_attachment object that has the given identifier from the database.
    ''' </summary>
    ''' <param name="AccountAttachmentId"> the identifier of the Account_attachment object.</param>
    Public Shared Sub DeleteAccountAttachment(ByVal accountAttachmentId As Guid)
        DataPortal.Delete(New Criteria(accountAttachmentId))
    End Sub
#End Region

#Region " Data Access Portal "
    ''' <summary>
    ''' Fallback for any other criteria type, which leaves the account id empty. RunLocal keeps
    ''' creation on the calling side.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        MarkAsChild()
    End Sub
    ''' <summary>
    ''' Loads default values for the <see cref="Account_attachment" /> object properties.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _accountId = criteria.AccountId
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Loads an <see cref="Account_attachment" /> object from the database, based on given criteria.
    ''' </summary>
    ''' <param name="criteria"> The Account_attachment ID.</param>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TAccountAttachments.SelectOne(criteria.AccountAttachmentId))
            ' When no row matches, the object keeps its generated id and default values and is
            ' not marked old. A missing id therefore gives an empty, new-looking object rather
            ' than an error.
            If dr.Read Then
                FetchObject(dr)
            End If
        End Using
    End Sub

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _accountAttachmentId = dr.GetGuid("AccountAttachmentId")
        _title = dr.GetString("Title")
        _path = dr.GetString("Path")
        _documentType = dr.GetString("DocumentType")
        _note = dr.GetString("Note")
        _accountId = dr.GetGuid("AccountId")
        ' Stored in UTC and converted to local time to match the Date.Now used for new
        ' objects.
        _creationDate = dr.GetDateTimeUtc("CreationDate").ToLocalTime
        MarkOld(True)
    End Sub
    ''' <summary>
    ''' Inserts a new <see cref="Account_attachment" /> object in the database.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim accountAttachmentTable As New TAccountAttachments
        FillParameters(accountAttachmentTable)
        accountAttachmentTable.Insert(Me)
        ' The id the table holds after the insert replaces the one generated in the field
        ' initialiser.
        _accountAttachmentId = accountAttachmentTable.AccountAttachmentId
    End Sub
    Friend Sub Insert(ByVal account As Account)
        ' The account id is taken from the parent before saving, overriding any value set
        ' earlier.
        _accountId = account.AccountId
        SaveObject()
    End Sub

    ''' <summary>
    ''' Updates in the database all changes made to the <see cref="Account_attachment" /> object.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Dim accountAttachmentTable As New TAccountAttachments
        If IsDirty Then
            FillParameters(accountAttachmentTable)
            accountAttachmentTable.Update(Me)
        End If
    End Sub
    Friend Sub Update(ByVal account As Account)
        _accountId = account.AccountId
        ' Calls DataPortal_Update directly rather than through the data portal. A clean object
        ' writes nothing but is still marked old.
        DataPortal_Update()
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Self deletes the <see cref="Account_attachment" /> object from database.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_accountAttachmentId))
    End Sub

    ''' <summary>
    ''' Deletes the <see cref="Account_attachment" /> object from database based on given criteria.
    ''' </summary>
    ''' <param name="criteria"> The Account_attachment ID.</param>
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Commit is called only when Delete returns a helper, and it receives the attachment
        ' object type and the current user id.
        Dim del As DataLayer.DeleteHelper? = TAccountAttachments.Delete(criteria.AccountAttachmentId)
        If del.HasValue Then
            del.Value.Commit(ObjectTypeID.AccountAttachmentID, Settings.UserId)
        End If
    End Sub

    Friend Sub DeleteSelf(ByVal account As Account)
        ' Only a stored attachment has a row to delete. MarkNew afterwards makes a repeated
        ' call skip the database.
        If Not IsNew Then
            DataPortal_DeleteSelf()
            MarkNew()
        End If
        ' The upload queue entry is removed in both cases, so a never-saved attachment is also
        ' dropped from uploads.
        AttachmentsHelper.DeleteFromUploadQueue(AccountAttachmentId)
    End Sub
#End Region

    Private Sub FillParameters(ByVal accountAttachmentTable As TAccountAttachments)
        accountAttachmentTable.AccountAttachmentId = _accountAttachmentId
        accountAttachmentTable.Title = _title
        accountAttachmentTable.Path = _path
        accountAttachmentTable.DocumentType = _documentType
        accountAttachmentTable.Note = _note
        accountAttachmentTable.AccountId = _accountId
    End Sub


#Region " Criteria "

    <Serializable()> _
    Protected Class Criteria
        Public AccountAttachmentId As Guid

        Public Sub New(ByVal accountAttachmentId As Guid)
            Me.AccountAttachmentId = accountAttachmentId
        End Sub
    End Class

#End Region

#Region "Iattachment definitions"
    Public ReadOnly Property IsAvailable() As Boolean Implements IAttachmentInfo.IsAvailable
        Get
            Return True
        End Get
    End Property

#End Region

    Protected Class RootCriteria
        Public AccountId As Guid

        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub
    End Class
#Region "ILoading Simulation Object"

    ''' <summary>
    ''' Builds the placeholder item used by AccountAttachments.Loading. It is marked old so the
    ''' save logic treats it as stored, and this is the only place where IsLoading becomes True.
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

''' <summary>
''' Represents a self sufficient list of subobjects.
''' </summary>
<Serializable()> _
Public Class AccountAttachments
    Inherits CslaBusinessCollectionBase(Of AccountAttachments, AccountAttachment)
    Implements IAttachmentCollection


#Region " Factory Methods "
    ''' <summary>
    ''' A one-item list that shows a loading row. It has no parent, so its AccountId is empty
    ''' and CreateNewAttachment returns Nothing for it.
    ''' </summary>
    Public Shared ReadOnly Property Loading() As AccountAttachments
        Get
            Dim array(0) As AccountAttachment
            array(0) = New AccountAttachment("loading...")

            Return New AccountAttachments(Nothing, array)
        End Get
    End Property 'Loading

    Private _accountId As Guid

#Region "Parent fallback code"
    <Serializable()> _
    Public Structure AccountRef
        Implements IAccountRefObject
        Public ID As Guid

        Private ReadOnly Property AccountId() As System.Guid Implements CommonData.IAccountRefObject.AccountId
            Get
                Return ID
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Prefers the live parent's account id. It falls back to the id captured at construction
    ''' when the parent has been collected or still has an empty id.
    ''' </summary>
    Private ReadOnly Property AccountId() As Guid
        Get
            Dim parent As IAccountRefObject = Me.ParentObj
            If parent Is Nothing OrElse parent.AccountId = Guid.Empty Then Return _accountId
            Return parent.AccountId
        End Get
    End Property
    Protected Overrides Function AddNewCore() As Object
        ' Throws ArgumentException when no account id is known, since NewAccountAttachment
        ' rejects Guid.Empty.
        Dim obj As AccountAttachment = AccountAttachment.NewAccountAttachment(AccountId)
        Me.Add(obj)
        Return obj
    End Function
#End Region

    Friend Shared Function GetAccountAttachments(ByVal parentId As Guid, ByVal dr As Csla.Data.SafeDataReader) As AccountAttachments
        Return GetAccountAttachments(New AccountRef With {.ID = parentId}, dr)
    End Function
    Friend Shared Function GetAccountAttachments(ByVal parentObj As IAccountRefObject, ByVal dr As Csla.Data.SafeDataReader) As AccountAttachments
        Return New AccountAttachments(parentObj, dr)
    End Function

    ''' <summary>
    ''' The parent is held weakly so the list does not keep it alive. With a Nothing parent,
    ''' _accountId stays empty.
    ''' </summary>
    Private Sub New(ByVal parentObj As IAccountRefObject)
        If parentObj IsNot Nothing Then
            parentRef = New WeakReference(parentObj)
            _accountId = parentObj.AccountId
        End If
        MarkAsChild()
    End Sub
    Private Sub New(ByVal parentObj As IAccountRefObject, ByVal list As System.Collections.Generic.IEnumerable(Of AccountAttachment))
        Me.New(parentObj)
        StartFetch()
        For Each obj In list
            Add(obj)
        Next
        EndFetch()
    End Sub

    Private Sub New(ByVal parentObj As IAccountRefObject, ByVal dr As Csla.Data.SafeDataReader)
        Me.New(parentObj)
        ' Workaround - shared function can't be overriden to
        ' call from the base class, if you won't override it, it will call
        '(New ArticleTags(dr)) instead of (New Tags(dr)).
        Fetch(dr)
    End Sub

#End Region

#Region "Parent code"
    Private ReadOnly parentRef As WeakReference
    Protected ReadOnly Property ParentObj() As IAccountRefObject
        Get
            If parentRef Is Nothing Then Return Nothing
            Return TryCast(parentRef.Target, IAccountRefObject)
        End Get
    End Property
#End Region

#Region "Sortible List Code"
    Public Function GetSortedAccountAttachments(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As AccountAttachments
        ' Returns a new collection that holds the same attachment objects in sorted order,
        ' with the same parent. Adding or removing items in it does not change this list.
        Dim lst As New Csla.SortedBindingList(Of AccountAttachment)(Me)
        lst.ApplySort(propertyName, direction)
        Dim parent As IAccountRefObject = ParentObj
        If parent Is Nothing Then parent = New AccountRef With {.ID = _accountId}
        Return New AccountAttachments(parent, lst)
    End Function
#End Region

#Region " Data Access "

    ''' <summary>
    ''' Loads a collection of child objects from the database.
    ''' </summary>
    Private Overloads Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        While dr.Read
            Me.Add(AccountAttachment.GetAccountAttachment(dr))
        End While
        EndFetch()
    End Sub
#End Region

#Region " Update and Save to the Database "
    Friend Overloads Sub Update(ByVal account As Account)
        StartFetch()
        Try
        ' Deletions run first, then inserts and updates, as in AccountAccountTypes.Update. No
        ' synchronisation is registered for attachments here.
        For Each child As AccountAttachment In DeletedList
            child.DeleteSelf(account)
        Next

        DeletedList.Clear()


        For Each child As AccountAttachment In Me
            If child.IsNew Then
                child.Insert(account)
            ElseIf child.IsDirty Then
                child.Update(account)
            End If
        Next
        Finally
            EndFetch()
        End Try
    End Sub
#End Region

#Region "interfaces"
    Public Function CreateNewAttachment() As IAttachmentInfo Implements IAttachmentCollection.CreateNewAttachment
        ' Returns Nothing instead of throwing when no account id is known. Unlike AddNewCore,
        ' it does not add the new attachment to this list.
        If Me.AccountId = Guid.Empty Then
            Return Nothing
        Else
            Return AccountAttachment.NewAccountAttachment(Me.AccountId)
        End If
    End Function

    Public Function GetAttachments() As System.Collections.Generic.IEnumerable(Of IAttachmentInfo) Implements IAttachmentCollection.GetAttachments
        ' The collection itself is returned, so callers see later changes to it.
        Return Me
    End Function
#End Region

End Class
