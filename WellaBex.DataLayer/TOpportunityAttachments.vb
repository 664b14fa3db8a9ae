' Stores and reads rows of the OpportunityAttachments table, each linking a titled path to an
' opportunity by id. The instance methods Insert and Update write the object's fields with
' parameterised SQL. Only when the statement reports success do they record the change with
' DataSyncHelper against the given parent item. The static Delete asks CheckAllowDelete first and
' registers the delete afterwards. The Select methods hand back an open ExclusiveDataReader for
' the caller to dispose, while ExistsByParent closes its own reader.
#If Not ParentItem Then
Imports WellaBex.CommonData

Public NotInheritable Class TOpportunityAttachments
    Implements IHasId

#Region "Properties"
    ''' <summary>
    ''' Primary key of the row; Insert resets it to Guid.Empty when the insert fails.
    ''' </summary>
    Private _opportunityAttachmentId As Guid
    Public Property OpportunityAttachmentId() As Guid
        Get
            Return _opportunityAttachmentId
        End Get
        Set(ByVal value As Guid)
            _opportunityAttachmentId = value
        End Set
    End Property

    Private _opportunityId As Guid
    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As Guid)
            _opportunityId = value
        End Set
    End Property

    Private _path As String
    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property

    Private _title As String
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property

#End Region

   
#Region "Member Functions"
    ''' <summary>
    ''' Returns True as soon as one attachment row exists for the opportunity, and False when none
    ''' does. top (1) limits the read to a single row, and returning from inside the Using blocks
    ''' still disposes the reader and the command helper.
    ''' </summary>
    Public Shared Function ExistsByParent(ByVal opportunityId as Guid) As boolean 
        Dim ret As boolean = False
        Using OHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            OHelper.AddParameter("@id", opportunityId)
            Using reader As ExclusiveDataReader = OHelper.ExecuteReader("select top (1) OpportunityAttachmentId From OpportunityAttachments where OpportunityId=@id")
                If reader.Reader.Read Then
                    Return True
                End If
            End Using
        End Using
        Return False
    End Function

    Public Shared Function Delete(ByVal attachmentId As Guid, ByVal args As DeleteArgs) As Boolean
        ' The delete check runs before any command is created, so a refused delete returns False
        ' without touching the table.
        Dim oDeleteHelper As DeleteHelper = (DatabaseHelper.Instance.CheckAllowDelete(attachmentId))
        If Not oDeleteHelper.Allowed Then Return False

        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oHelper.AddParameter("@Id", attachmentId)

            oHelper.ExecuteNonQuery("DELETE FROM [OpportunityAttachments] WHERE [OpportunityAttachmentId]=@Id", _
                        CommandType.Text, bRet)
        End Using
        ' Commit and the sync record follow a successful delete and run after the command helper
        ' has been disposed.
        If bRet Then
            oDeleteHelper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TOpportunityAttachments), attachmentId)
        End If
        Return bRet
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oHelper.AddID("@Id", _opportunityAttachmentId)
            oHelper.AddParameter("@Path", _path)
            oHelper.AddParameter("@Title", _title)
            oHelper.AddParameter("@OpportunityId", _opportunityId)
            ' One timestamp fills both LastEditDate and CreationDate, so a new row starts with
            ' equal values.
            Dim utcNow As Date = Date.UtcNow

            oHelper.AddParameter("@LastEdit", utcNow)
            oHelper.AddParameter("@Creation", utcNow)

            ' The lambda gives ExecuteNonQuery a way to run Update for this same object and parent
            ' item; when it is invoked is decided by the command helper.
            oHelper.ExecuteNonQuery("INSERT INTO [OpportunityAttachments] ([OpportunityAttachmentId],[OpportunityId],[Title],[Path],[LastEditDate],[CreationDate]) " + _
                                     "VALUES (@Id,@OpportunityId,@Title,@Path,@LastEdit,@Creation)", _
                        Function() Update(parentItem), bRet)
        End Using

        ' A failed insert clears the id; only a successful one is registered with DataSyncHelper
        ' together with the parent item.
        If Not bRet Then
            _opportunityAttachmentId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' The command helper is disposed before returning, but the reader it produced goes to the
    ''' caller, who must dispose it.
    ''' </summary>
    Public Shared Function SelectOne(ByVal attachmentId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oHelper.AddParameter("@Id", attachmentId)

            oRead = oHelper.ExecuteReader("SELECT [OpportunityAttachmentId],[OpportunityId],[Title],[Path],[CreationDate] " + _
                 "FROM [OpportunityAttachments] WHERE [OpportunityAttachmentId]=@Id", _
                        CommandType.Text, bRet)
        End Using

        Return oRead
    End Function


    ''' <summary>
    ''' Returns every attachment of one opportunity, in no set order, as an open reader owned by the
    ''' caller.
    ''' </summary>
    Public Shared Function SelectAllByOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oHelper.AddParameter("@OpportunityId", opportunityId)
            oRead = oHelper.ExecuteReader("SELECT [OpportunityAttachmentId],[OpportunityId],[Title],[Path],[CreationDate] " + _
                                          "FROM [OpportunityAttachments] WHERE [OpportunityId] = @OpportunityId", _
                         CommandType.Text, bRet)
        End Using
        Return oRead
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oHelper.AddParameter("@Id", _opportunityAttachmentId)
              oHelper.AddParameter("@Path", _path)
            oHelper.AddParameter("@Title", _title)
            oHelper.AddTimestamp()

            oHelper.ExecuteNonQuery("UPDATE [OpportunityAttachments] " + _
                        "SET [Title]=@Title,[Path]=@Path,[LastEditDate]=@LastEditDate " + _
                        "WHERE [OpportunityAttachmentId] = @Id", CommandType.Text, bRet)
        End Using
        If bRet Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return bRet
    End Function
#End Region

    ''' <summary>
    ''' Private explicit implementation, so the id is reachable only through IHasId and always
    ''' equals OpportunityAttachmentId.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return OpportunityAttachmentId
        End Get
    End Property
End Class


#end if
