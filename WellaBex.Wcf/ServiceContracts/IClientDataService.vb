Imports System.Collections.Generic
Imports System.ServiceModel
Imports WellaBex.Wcf.ServiceContracts

Namespace ServiceContracts

    ''' <remarks><para>Client does not not deal with this service directly, in 
    ''' stead it should use WellaBex.Wcf.Proxies.ClientDataServiceProxy class from BL dll.
    ''' </para></remarks>
    <ServiceContract(SessionMode:=SessionMode.Allowed)> _
    Public Interface IClientDataService
        Inherits IClientServiceBase

#Region " SetCompressionMode "

        ''' <summary>
        ''' Allow client to set compression mode.
        ''' <remarks>This directive is applied only one time.
        ''' If a request after changing compression mode has already been sent during application session,
        ''' the following are possible:
        ''' • the compression mode is applied from the next request.
        ''' • platform throws exceptions
        ''' </remarks>
        ''' </summary>
        ''' <param name="mode"></param>
        <OperationContract()> _
        Sub SetCompressionMode(mode As CompressionMode)

#End Region

#Region " LoginResult "
        ''' <summary>
        ''' Returns only a Boolean; Login2 returns a LoginResult with more detail.
        ''' </summary>
        <OperationContract()> _
        Function Login() As Boolean

#End Region

#Region " Request and Upload Data "

        ''' <summary>
        ''' The result is a raw byte array that the caller decodes itself.
        ''' </summary>
        <OperationContract()> _
        Function RequestData(ByVal tables() As DataRequest, ByVal sourceTables() As IndirectDataRequest) As Byte()

        <OperationContract()> _
        Function GetGeocodingInfo(ByVal request As GeocodingRequest()) As GeocodingResponse()

#End Region

#Region " Login In Additional "

        <OperationContract()> _
        Function GetDbuid() As Guid


#End Region

#Region " Delete Account"
        ''' <summary>
        ''' The Boolean result reports whether the account was deleted.
        ''' </summary>
        <OperationContract()> _
        Function DeleteAccount(ByVal accountId As Guid) As Boolean
#End Region

#Region " Login 2 "

        <OperationContract()> _
        Function Login2() As LoginResult

#End Region

#Region " Upload Queue "

        <OperationContract()> _
        Function GetUploadQueueInfo(ByVal userId As Guid, ByVal dbId As Guid, ByVal filter As String) As UploadQueueInfo()

#End Region

#Region " Audit "

        ''' <summary>
        ''' dateMin and dateMax are nullable, so either end of the date range can be left out.
        ''' </summary>
        <OperationContract()> _
        Function GetAuditChangesForObject(
            ByVal ids() As Guid,
            ByVal typesOfChanges() As Guid,
            ByVal userIds() As Guid,
            ByVal deviceIds() As Guid,
            ByVal dateMin As Date?,
            ByVal dateMax As Date?) As AuditObjectData()


        ''' <summary>
        ''' Flags can be combined: 3 sets both CountOnly and ForLookup.
        ''' </summary>
        <OperationContract()> _
        Function SearchAuditChanges(ByVal request As AuditObjectRequest, ByVal pagingInfo As PagingInfo, ByVal queryFlags As QueryFlags) As AuditObjectResponse

#End Region

#Region " Sync "

        'Allows the service to prepare handling sync requests, e.g. allocate temp resources
        <OperationContract()> _
        Sub PreUploadChunk(ByVal data() As Byte)

        ' GetServerInfo
        <OperationContract()> _
        Function GetServerInfo(ByVal syncData() As Byte) As Byte()

        ' GetSchema
        <OperationContract()> _
        Function GetSchema(ByVal tableNames As System.Collections.Generic.List(Of String), ByVal syncData() As Byte) As Byte()

        ' GetChanges
        <OperationContract()> _
        Function GetChanges(ByVal syncData() As Byte) As Byte()

        ' ApplyChanges
        <OperationContract()> _
        Function ApplyChanges(ByVal syncData() As Byte) As Byte()

#End Region

#Region " Attachments "

        ''' <summary>
        ''' Test whether a file is present on the server
        ''' </summary>
        ''' <param name="fileName">File name</param>
        ''' <returns>True if a file name is exist, false if not</returns>
        ''' <remarks></remarks>
        <OperationContract()> _
        Function IsAttachmentExist(ByVal fileName As String) As Boolean

        ''' <summary>
        ''' Returns the whole file as one byte array, so its size is bounded by the largest message
        ''' the binding accepts.
        ''' </summary>
        <OperationContract()> _
        Function GetAttachmentFile(ByVal fileName As String) As Byte()

        ''' <summary>
        ''' Get length of the attachment info. Client Stagger service split this request into chuncks
        ''' </summary>
        ''' <param name="fileName"></param>
        ''' <returns></returns>
        <OperationContract()> _
        Function GetAttachmentInfoLength(ByVal fileName As String) As Long


        ''' <summary>
        ''' pos is Long and length is Integer, so offsets can pass 2 GB but one chunk cannot. For
        ''' example, 10,000,000 bytes read in 4,000,000-byte chunks start at 0, 4,000,000 and
        ''' 8,000,000.
        ''' </summary>
        <OperationContract()> _
        Function GetAttachmentInfoChunk(ByVal fileName As String, ByVal pos As Long, ByVal length As Integer) As Byte()

        ''' <summary>
        ''' Used for async upload of the attachments.
        ''' </summary>
        ''' <param name="fileName">Name of a file o be uploaded</param>
        ''' <param name="fileData">Data to be uploaded</param>
        ''' <param name="filePosition">Position of this data in the file</param>
        ''' <returns>True if this is a success upload and False if it is still in progress. The client should be called until it receives True in this case</returns>
        <OperationContract()> _
        Function UploadAttachmentFile(ByVal fileName As String, ByVal fileData() As Byte, ByVal filePosition As Long) As Boolean

        ''' <summary>
        ''' Sends the whole file in one call, unlike UploadAttachmentFile, which takes a position.
        ''' </summary>
        <OperationContract()> _
        Function SetAttachmentFile(ByVal fileName As String, ByVal fileData() As Byte) As Boolean

        ''' <summary>
        ''' Neither buffer call takes an argument, so the buffer they read must be server state kept
        ''' between calls. Ask for the length first, then pull the chunks.
        ''' </summary>
        <OperationContract()> _
        Function GetChunkedBufferLength() As Integer


        <OperationContract()> _
        Function GetChunkFromBuffer() As Byte()

#End Region

#Region "NotesAttachments"

        <OperationContract()> _
        Function GetFileManifests(ByVal fileChapter As String) As FolderManifest()

        <OperationContract()> _
        Function GetFileData(ByVal fileChapter As String, ByVal files() As FileDownloadManifest, ByVal withContent As Boolean) As FileDownloadResponse()

#End Region

#Region " Attachments New "

        ''' <summary>
        ''' The first data travels with the record; later chunks follow by id and position. Under
        ''' AsyncUploadsOnly the server answers True to both calls.
        ''' </summary>
        <OperationContract()> _
        Function UploadAttachmentStart(ByVal record As AttachmentObject, info As UploadAttachmentInfo, ByVal data() As Byte) As Boolean

        <OperationContract()> _
        Function UploadAttachmentChunk(ByVal id As Guid, ByVal position As Long, ByVal data() As Byte) As Boolean

        <OperationContract()> _
        Function GetAttachmentInfo(ByVal id As Guid) As AttachmentInfo

        ''' <summary>
        ''' No length is passed, so the server decides how large each returned chunk is.
        ''' </summary>
        <OperationContract()> _
        Function DownloadAttachmentChunk(ByVal id As Guid, ByVal position As Long) As Byte()

        <OperationContract()> _
        Function GetFileContent(ByVal fileChapter As String, ByVal file As FileDownloadManifest) As Byte()

#End Region


#Region " Error Reporting "

        ''' <summary>
        ''' Same parameter list as IReportErrorWorkerService.ReportError.
        ''' </summary>
        <OperationContract()> _
        Sub ReportError(ByVal user As UserInfo, ByVal appInfo As AppInfo, ByVal osInfo As OSInfo, ByVal errorReport As String, ByVal attachment As Byte())

#End Region

#Region " Config Change "

        ''' <summary>
        ''' Takes an array, so several configuration changes go in one call.
        ''' </summary>
        <OperationContract()> _
        Sub ProcessConfigChange(ByVal changes() As ConfigChangeDescriptor)

#End Region

    End Interface

End Namespace
