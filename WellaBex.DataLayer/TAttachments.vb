Imports System.Data.Common

''' <summary>
''' Maps rows of the Attachments table, each of which belongs to one contact through ContactId. The
''' shared methods read or delete rows by id or by contact, while Insert and Update write this
''' object's fields.
''' </summary>
Public NotInheritable Class TAttachments
    Implements IHasId

    ''' <summary>
    ''' Row key, passed to Insert through AddID. Insert sets it back to Guid.Empty when the insert
    ''' fails.
    ''' </summary>
    Private _attachmentId As Guid
    ''' <summary>
    ''' Note is sent with AddParNText in both Insert and Update, while the other three strings go
    ''' through AddParameter.
    ''' </summary>
    Private _path, _documentType, _title, _note As String
    ''' <summary>
    ''' SelectAllByContact and ExistsByParent filter on this column, and only Insert writes it.
    ''' </summary>
    Private _contactId As Guid

    Public Property AttachmentId() As Guid
        Get
            Return Me._attachmentId
        End Get
        Set(ByVal value As Guid)
            Me._attachmentId = value
        End Set
    End Property

    Public Property ContactId() As Guid
        Get
            Return Me._contactId
        End Get
        Set(ByVal value As Guid)
            Me._contactId = value
        End Set
    End Property

    Public Property Path() As String
        Get
            Return Me._path
        End Get
        Set(ByVal value As String)
            Me._path = value
        End Set
    End Property

    Public Property DocumentType() As String
        Get
            Return Me._documentType
        End Get
        Set(ByVal value As String)
            Me._documentType = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me._title
        End Get
        Set(ByVal value As String)
            Me._title = value
        End Set
    End Property


    Public Property Note() As String
        Get
            Return Me._note
        End Get
        Set(ByVal value As String)
            Me._note = value
        End Set
    End Property

    ''' <summary>
    ''' The delete helper is committed while the command helper is still open. No synchronisation
    ''' delete is registered here.
    ''' </summary>
    Public Shared Function Delete(ByVal attachmentId As Guid, args As DeleteArgs) As Boolean
        ' CheckAllowDelete runs before any command is created, so a refused delete returns False
        ' without the table being touched.
        Dim helper = DatabaseHelper.Instance.CheckAllowDelete(attachmentId)
        If Not helper.Allowed Then Return False
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oDatabaseHelper.AddParameter("@i_AttachmentId", attachmentId)
            oDatabaseHelper.ExecuteNonQuery( _
                     "DELETE FROM [Attachments] WHERE [AttachmentId]=@i_AttachmentId", CommandType.Text, result)
            ' Commit is called whatever result holds. The return inside the Using block still
            ' disposes the command helper after Commit.
            helper.Commit(args)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' On failure the id is reset to Guid.Empty. ContactId is written only here, because Update
    ''' does not set it.
    ''' </summary>
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim result As Boolean
        Dim success As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddID("@i_Id", Me._attachmentId)
            oDatabaseHelper.AddParameter("@i_Path", Me._path)
            oDatabaseHelper.AddParameter("@i_DocumentType", Me._documentType)
            oDatabaseHelper.AddParameter("@i_Title", Me._title)
            oDatabaseHelper.AddParNText("@i_Note", Me._note)
            oDatabaseHelper.AddParameter("@i_ContactId", Me._contactId)

            ' One UTC timestamp fills both LastEditDate and CreationDate, so a new row starts with
            ' the two equal.
            Dim dtNow = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", dtNow)
            oDatabaseHelper.AddParameter("@Creation", dtNow)
            ' Me.Update(parentItem) is handed to ExecuteNonQuery as a callback together with the
            ' INSERT text, and result receives the outcome.
            oDatabaseHelper.ExecuteNonQuery( _
                "INSERT INTO [Attachments] ([AttachmentId],[Title],[Path],[DocumentType],[Note],[ContactId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Title,@i_Path,@i_DocumentType,@i_Note ,@i_ContactId,@LastEdit,@Creation)", _
                Function() Me.Update(parentItem), result)

            ' Neither outcome is followed by a DataSyncHelper registration, unlike Insert in
            ' TActivityType and TBranches.
            If Not result Then
                Me._attachmentId = Guid.Empty

            End If
            success = result
        End Using
        Return success
    End Function

    ''' <summary>
    ''' SELECT * returns columns in table order. Any caller reading by ordinal depends on that
    ''' order.
    ''' </summary>
    Public Shared Function SelectOne(ByVal attachmentId As Guid) As ExclusiveDataReader
        Dim result As Boolean
        ' Reads in this class pass False to CreateCommand, and every write passes True.
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_AttachmentId", attachmentId)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT * FROM [Attachments] WHERE [AttachmentId]=@i_AttachmentId", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Returns the contact's attachments in no set order, because the query has no ORDER BY. An id
    ''' with no attachments yields a reader with no rows.
    ''' </summary>
    Public Shared Function SelectAllByContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT * FROM [Attachments] WHERE [ContactId] = @i_ContactId", CommandType.Text, result)
        End Using
    End Function
    ''' <summary>
    ''' Updates title, path, document type, note and LastEditDate. The owning contact cannot be
    ''' changed this way.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        ' success copies result inside the Using block and is returned after it.
        Dim success, result As Boolean
        Using oDatabaseHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_Path", Me._path)
            oDatabaseHelper.AddParameter("@i_DocumentType", Me._documentType)
            oDatabaseHelper.AddParameter("@i_Title", Me._title)
            oDatabaseHelper.AddParNText("@i_Note", Me._note)
            oDatabaseHelper.AddParameter("@i_AttachmentId", Me._attachmentId)
            ' The @LastEditDate named in the UPDATE text comes from this call.
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery( _
                "UPDATE [Attachments] SET [Title]=@i_Title,[Path]=@i_Path,[DocumentType]=@i_DocumentType,[Note]=@i_Note,[LastEditDate]=@LastEditDate WHERE [AttachmentId] = @i_AttachmentId", CommandType.Text, result)
            success = result
        End Using

        ' No DataSyncHelper.RegisterUpdate follows a successful update here, unlike
        ' TActivityType.Update and TBranches.Update.
        Return success
    End Function

    ''' <summary>
    ''' True when the contact has at least one attachment. TOP (1) stops the query at the first
    ''' match.
    ''' </summary>
    Public Shared Function ExistsByParent(contactId As Guid) As Boolean
        Dim result As Boolean

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' The parameter is named @id, not @i_ContactId, and it only has to match the query
            ' text below.
            oDatabaseHelper.AddParameter("@id", contactId)
            Using dataReader As ExclusiveDataReader = oDatabaseHelper.ExecuteReader( _
                "select top (1) AttachmentId From Attachments where ContactId=@id")

                ' Returning from here still disposes both the reader and the command helper.
                If dataReader.Reader.Read() Then
                    result = True
                Else : Return False
                End If

            End Using
        End Using
        Return result
    End Function

    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            ' Returns Guid.Empty for every instance rather than AttachmentId, so through IHasId
            ' all attachments report the same id.
            Return Guid.Empty
        End Get
    End Property

End Class
