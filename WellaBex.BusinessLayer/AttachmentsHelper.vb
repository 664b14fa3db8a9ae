' Manages attachment files on the local disk: a buffer of GZip-compressed copies waiting for
' upload, a per-attachment cache of readable files, and a cleanup folder. Save writes compressed
' "<id>_<type>.csat" files into the folder returned by GetTempFolder, and DeleteFromUploadQueue
' removes them. GetPath resolves a readable file for an attachment. It checks the cache path built
' by GetPathToFile, then the local buffer, then a staging folder "Z", and finally downloads from
' the server, decompressing if needed and moving the result into the cache. The buffer and cleanup
' folders derive from LocalDatabase.Current.AttachmentsRootPath, so GetTempFolder and
' GetDeleteFolder return Nothing when it is unavailable.
Imports System.IO
Imports WellaBex.LocalDb
Imports WellaBex.Wcf.ServiceContracts
Imports WellaBex.DataLayer.TAttachments
Imports System.IO.Compression

Public NotInheritable Class AttachmentsHelper
    ''' <summary>
    ''' The types tried, in this order, when the server has no file under the requested type;
    ''' GetPath skips the requested type while looping.
    ''' </summary>
    Private Shared AllAttachmentTypes() As AttachmentType = New AttachmentType() {AttachmentType.VariousObject, AttachmentType.Contact, AttachmentType.Account, AttachmentType.Opportunity}

    Public Shared Sub DeleteFromUploadQueue(ByVal id As Guid)
        ' The pattern matches every buffered file of this id whatever type number follows the
        ' underscore, as produced by GetTempFileName.
        For Each tempFile As String In Directory.GetFiles(GetTempFolder(), String.Format("{0}_*.csat", id))
            Try
                ' A file that cannot be deleted is renamed to the ".csold" extension so the
                ' "*.csat" pattern no longer matches it; if the rename also fails the error is
                ' swallowed and the loop goes on.
                File.Delete(tempFile)
            Catch
                Try
                    File.Move(tempFile, IO.Path.ChangeExtension(tempFile, "csold"))
                Catch ex As Exception
                End Try
            End Try
        Next
    End Sub

    ''' <param name="autoCreate">If true and specified folder doesn't exist the folder will be created automatically.</param>
    Public Shared Function GetDeleteFolder(ByVal autoCreate As Boolean, ByVal attemptClean As Boolean) As String
        Dim loc As LocalDatabase = LocalDatabase.Current
        If loc Is Nothing OrElse loc.AttachmentsRootPath Is Nothing Then Return Nothing
        ' The cleanup folder "~d" sits under the attachments root; with autoCreate False and no
        ' such folder, Nothing is returned and nothing is cleaned.
        Dim f As String = IO.Path.Combine(loc.AttachmentsRootPath.FullName, "~d")
        If (Not Directory.Exists(f)) Then
            If autoCreate Then
                Directory.CreateDirectory(f)
            Else
                Return Nothing
            End If
        End If
        ' Each file is deleted on its own; failures are logged and skipped, so one locked file
        ' does not stop the rest and the folder path is still returned.
        If attemptClean Then
            For Each fn As String In Directory.GetFiles(f)
                Try
                    IO.File.Delete(fn)
                Catch ex As Exception
                    GCF.LogService.Log(ex, String.Format("Deleting {0}", fn))
                End Try
            Next
        End If
        Return f
    End Function

    ''' <summary>Returns path to temporary attachments folder. The folder must exist.</summary>
    Public Shared Function GetTempFolder() As String
        ' Returns the attachments root itself, but first merges any folder
        ' AttachmentsTemp\<database name> under BizUtils.RootLocalFolder into it: a file already
        ' present in the root is dropped, any other file is moved, and the folder is then removed.
        Dim loc As LocalDatabase = LocalDatabase.Current
        If loc Is Nothing OrElse loc.AttachmentsRootPath Is Nothing Then Return Nothing
        Dim d As String = loc.AttachmentsRootPath.FullName
        Dim f As String = IO.Path.Combine(BizUtils.RootLocalFolder, "AttachmentsTemp")
        If Directory.Exists(f) Then
            ' The subfolder is named after the current local database, so only that database's
            ' files are merged.
            f = IO.Path.Combine(f, ConnectionManager.Instance.LocalDbInfo.ServerInfo.Database)
            If Directory.Exists(f) Then
                ' Only the folder removal is guarded; a failing File.Delete or File.Move here
                ' propagates to the caller of GetTempFolder.
                For Each fn As String In Directory.GetFiles(f)
                    Dim p As String = IO.Path.Combine(d, IO.Path.GetFileName(fn))
                    If File.Exists(p) Then
                        File.Delete(fn)
                    Else
                        File.Move(fn, p)
                    End If
                Next
                Try
                    Directory.Delete(f, True)
                Catch ex As Exception
                    GCF.LogService.Log(ex, "Unable to clean up attachment folder")
                End Try
            End If
        End If
        Return d
    End Function

    Public Shared Function GetTempFileName(ByVal id As Guid, ByVal type As AttachmentType) As String
        ' Joins the id and the numeric type value, e.g. a type whose value is 2 gives
        ' "<id>_2.csat"; DeleteFromUploadQueue and the server lookups in GetPath depend on this
        ' format.
        Return String.Format("{0}_{1}.csat", id, CInt(type))
    End Function

    ''' <summary>Saves GZip-compressed attachment to the attachment buffer folder for futher upload
    ''' to the server.</summary>
    ''' <exception cref="FileNotFoundException">Unable to locate the source attachment file
    ''' (specified by <paramref name="fi"/> parameter).</exception>
    ''' <exception cref="System.Exception">Saving attachment failure. If it is triggered by unability
    ''' to open temp file then user share rights should be updated. Full trust may be needed if other
    ''' error occures.</exception>
    Public Shared Sub Save(ByVal attachmentId As Guid, ByVal type As AttachmentType, ByVal fi As FileInfo)
        Dim tempFilesPath As String = ""
        Try
            tempFilesPath = IO.Path.Combine(GetTempFolder(), GetTempFileName(attachmentId, type))
            ' The created file is wrapped and then layered under a GZipStream in compress mode;
            ' the holder's Source is the GZipStream that the bytes below are written into.
            Using fz As DisposableHolder(Of GZipStream) = File.Create(tempFilesPath).Wrap().Wrap(Function(x) New GZipStream(x, IO.Compression.CompressionMode.Compress))
                ' FileShare.ReadWrite lets the source be read while another program still holds it
                ' open for writing.
                Using src As IO.FileStream = fi.Open(FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    ' The whole source is read into one buffer sized from its length (VB bounds
                    ' make it one byte longer), and cnt limits the write to the bytes actually
                    ' read.
                    Dim buffer(CInt(src.Length)) As Byte
                    Dim cnt As Integer = src.Read(buffer, 0, CInt(src.Length))
                    fz.Source.Write(buffer, 0, cnt)
                End Using
            End Using
            ' Test & source file saving are added for DE7494
            Dim fiNew As New FileInfo(tempFilesPath)
            ' When compression made the file larger than the original, an uncompressed copy is
            ' also kept beside it: "<id>_<type>.csat" gets "<id>_<type>.source".
            If fiNew.Length > fi.Length Then
                fi.CopyTo(IO.Path.ChangeExtension(tempFilesPath, ".source"), True)
            End If
            GCF.LogService.Log(String.Format("Attachment saved to buffer, ID '{0}' type '{1}', source file '{2}', temp file path '{3}'", attachmentId, type, fi.FullName, tempFilesPath))
        Catch ex As Exception
            ' Failures are logged with the id, type and both paths, then rethrown unchanged.
            GCF.LogService.Log(ex, String.Format("Cannot save attachment to buffer, ID '{0}' type '{1}', source file '{2}', temp file path '{3}'", attachmentId, type, fi.FullName, tempFilesPath))
            Throw
        End Try
    End Sub

    Public Shared Function GetPathToFile(ByVal attachmentId As Guid, ByVal type As AttachmentType, ByVal fileName As String) As String
        ' The cache folder is <temp folder>\<first letter of the type name>\<id in "n" format>,
        ' cut to 205 characters; a type named Contact gives the letter "C".
        Const maxLen As Integer = 205
        Dim f As String = IO.Path.Combine(GetTempFolder(), IO.Path.Combine(type.ToString().Substring(0, 1), attachmentId.ToString("n")))
        If f.Length > maxLen Then f = f.Substring(0, maxLen)
        If (Not Directory.Exists(f)) Then
            Directory.CreateDirectory(f)
        End If
        fileName = FileServices.GetValidFileName(fileName)
        Dim newPath As String = IO.Path.Combine(f, fileName)
        ' Paths longer than 218 characters (205 + 13) are shortened by trimming exactly the excess
        ' from the base name and keeping the extension: a 230-character path loses 12 characters,
        ' ending at 218.
        If newPath.Length > maxLen + 13 Then
            Dim ext As String = IO.Path.GetExtension(fileName)
            Dim extWithoutDot As String = ext.TrimStart("."c)
            Dim baseName As String = IO.Path.GetFileNameWithoutExtension(fileName)
            baseName = baseName.Remove(baseName.Length - newPath.Length + maxLen + 13)
            f = IO.Path.Combine(f, baseName + "." + extWithoutDot)
        Else
            f = newPath
        End If
        Return f
    End Function

    ''' <summary>Returns path to the attachment. If the attachment file is not in temp folder then
    ''' it will be retrieved &amp; cached from the host.</summary>
    ''' <param name="noCache">Toforce reload attachment file from the server. It could be set to True
    ''' if underlying file itself was updated.</param>
    ''' <exception cref="System.Exception">Various exceptions. Generally they are thrown if user is using
    ''' unsupported version (attachments are not supported by old versions) or there is a problem with local
    ''' file system access rights.</exception>
    ''' <exception cref="Csla.DataPortalException">Download failure.</exception>
    ''' <exception cref="NotifyUserException">Download failure was not resolved for various reasons. Reason
    ''' (and technical details) are provided in the error message.</exception>
    ''' <remarks>Throws error if file is not available either locally or at the server. Runs no verifications
    ''' against the client instead it is trusts cache settings.</remarks>
    Public Shared Function GetPath(ByVal attachmentId As Guid, ByVal type As AttachmentType, ByVal noCache As Boolean, ByVal fileName As String) As String
        If type = AttachmentType.Unknown Then Throw New ArgumentException("type cannot be unknown")

        Dim tempFilesPath As String
        Try
            ' Cache hit: a non-empty file at the cache path is returned at once unless noCache
            ' asks for a fresh copy.
            tempFilesPath = GetPathToFile(attachmentId, type, fileName)
            Dim tempFileInfo As New FileInfo(tempFilesPath)
            If Not noCache Then
                If tempFileInfo.Exists AndAlso tempFileInfo.Length <> 0 Then
                    Return tempFilesPath
                End If
            End If
            ' Files used to be stored directly at VariousObjects/AttachmentId. Ten they got moved
            ' to type-specific subfolders (feature 2095). So we need to handle this situation
            ' (restore access). Then files stored in "attachment temp" folder. But that was a bug
            ' added in v3.9. So we need to make sure that temp files locations are checked and copied
            ' if necessary.
            Dim tf As String = GetTempFolder()
            ' Both the name and the source path use the VariousObject type whatever type was
            ' requested; when that buffered file exists it is used directly and
            ' expectSrcNearTarget stays True, so it is not deleted later.
            Dim fn As String = GetTempFileName(attachmentId, AttachmentType.VariousObject)
            Dim srcFolderPath As String = IO.Path.Combine(tf, GetTempFileName(attachmentId, AttachmentType.VariousObject))
            Dim srcFileInfo As New FileInfo(srcFolderPath)
            Dim expectSrcNearTarget As Boolean = True
            Dim actualEncoding As FileEncoding = Nothing
            If Not srcFileInfo.Exists Then
                expectSrcNearTarget = False
                ' Otherwise the source is staged in the subfolder "Z", where a copy from an
                ' earlier call is reused unless noCache is set.
                Dim zipFolder As String = IO.Path.Combine(tf, "Z")
                If Not Directory.Exists(zipFolder) Then
                    Directory.CreateDirectory(zipFolder)
                End If
                srcFolderPath = IO.Path.Combine(zipFolder, fn)
                srcFileInfo = New FileInfo(srcFolderPath)
                Dim cachingInformation As AttachmentInfo = Nothing
                If noCache OrElse (Not srcFileInfo.Exists) Then
                    Try
                        Dim f As String = IO.Path.Combine(tf, fn)
                        ' A buffered file found in the temp folder at this point is copied into
                        ' "Z" instead of downloading.
                        If File.Exists(f) Then
                            File.Copy(f, srcFolderPath, True)
                        Else
                            Dim comp As ComponentModel.IComponent = Nothing
                            Dim lr As LoginResult = Nothing
                            Dim attachmentHashMatches As Boolean = False
                            Dim info As AttachmentInfo = Nothing
                            ' GetServiceObject fills comp and lr by reference; comp is disposed
                            ' when the Using block ends.
                            Dim client As IClientDataService = SyncHelper.GetServiceObject(comp, lr, ServiceManagerInitParameters.Create(True))
                            Using comp
                                ' Attachment info and its encoding are requested only when the
                                ' server version's revision is at least 37; otherwise info stays
                                ' Nothing, the chunked download is skipped and the whole-file
                                ' download below runs.
                                If lr.Version.Revision >= 37 Then
                                    info = client.GetAttachmentInfo(attachmentId)
                                    ' An info reporting FileLen of zero or less passes this check
                                    ' even when the upload is unfinished.
                                    If Not (info.FullyUploaded OrElse info.FileLen <= 0) Then
                                        Throw New Exception("Attachment not fully uploaded")
                                    End If
                                    actualEncoding = info.Encoding
                                End If

                                If info IsNot Nothing Then ' saves memory to avoid loading attachment in memory if we don't need it
                                    Using stream As IO.FileStream = File.Open(srcFolderPath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
                                        If info.FileLen > 0 Then
                                            ' The file is preallocated to the expected length and
                                            ' then filled chunk by chunk from the current
                                            ' position; a Nothing chunk ends the loop early.
                                            stream.SetLength(Math.Max(0, info.FileLen))
                                        End If
                                        While info.FileLen > 0 AndAlso info.FileLen > stream.Position
                                            Dim attachmentChunk As Byte() = client.DownloadAttachmentChunk(attachmentId, stream.Position)
                                            If attachmentChunk IsNot Nothing Then
                                                stream.Write(attachmentChunk, 0, attachmentChunk.Length)
                                            Else
                                                Exit While
                                            End If
                                        End While
                                        ' After any bytes are written, the stream is rewound and
                                        ' checked against the hash in info; a mismatch or an empty
                                        ' download leaves attachmentHashMatches False, which sends
                                        ' control to the whole-file download.
                                        If stream.Position <> 0 Then
                                            stream.Position = 0
                                            If info.HashMatches(stream) Then
                                                attachmentHashMatches = True
                                            Else
                                                attachmentHashMatches = False
                                                cachingInformation = info
                                            End If
                                        Else
                                            attachmentHashMatches = False
                                        End If
                                    End Using
                                End If

                                If Not attachmentHashMatches Then
                                    Dim client2 As IClientDataService = SyncHelper.GetServiceObject(comp, lr, ServiceManagerInitParameters.Create(True))
                                    Using comp
                                        Dim fnType As String = GetTempFileName(attachmentId, type)
                                        ' The server file is looked up by its buffer-file name,
                                        ' first under the requested type and then under each other
                                        ' type in AllAttachmentTypes order, stopping at the first
                                        ' hit.
                                        Dim data As Byte() = client2.GetAttachmentFile(fnType)
                                        If data Is Nothing Then
                                            For Each at As AttachmentType In AllAttachmentTypes
                                                If type = at Then Continue For
                                                fnType = GetTempFileName(attachmentId, at)
                                                data = client2.GetAttachmentFile(fnType)
                                                If data IsNot Nothing Then Exit For
                                            Next
                                        End If
                                        If data Is Nothing Then
                                            ' When no type yields a file, a user-facing exception
                                            ' is logged and thrown; the outer handler first tries
                                            ' the "Files" fallback.
                                            Dim nue As NotifyUserException = New NotifyUserException("Attachment is not at the server. Most probably it has never been uploaded. Attachments are uploaded through 'Upload Attachments' dialog.", String.Format("Attachment {0}, type {1} not found on the server", attachmentId, type))
                                            GCF.LogService.Log(nue, "")
                                            Throw nue
                                        Else
                                            Using target As FileStream = File.Open(srcFolderPath, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite)
                                                ' The target is truncated first so bytes left by the
                                                ' chunked attempt do not remain after the new data.
                                                If target.Length > 0 Then
                                                    target.SetLength(0)
                                                End If
                                                ' An empty but non-Nothing array means the file
                                                ' comes in pieces: its length is asked for first,
                                                ' then chunks of at most 5,000,000 bytes, e.g.
                                                ' 12,000,000 bytes arrive as 5,000,000, 5,000,000
                                                ' and 2,000,000.
                                                If data.Length = 0 Then
                                                    Dim len As Long = client2.GetAttachmentInfoLength(fnType)
                                                    Dim maxChunkSize As Integer = 5000000
                                                    While (target.Length < len)
                                                        Dim chunk As Byte() = client2.GetAttachmentInfoChunk(fnType, target.Length, CInt(Math.Min(len - target.Length, maxChunkSize)))
                                                        target.Write(chunk, 0, chunk.Length)
                                                    End While
                                                Else
                                                    target.Write(data, 0, data.Length)
                                                End If
                                            End Using
                                        End If
                                    End Using
                                End If
                            End Using
                        End If
                    Catch ex As ServiceModel.EndpointNotFoundException
                        ' Connection and security failures get short messages; the outer handler
                        ' wraps them in a NotifyUserException.
                        Throw New Exception("Server unavailable.")
                    Catch ex As ServiceModel.Security.MessageSecurityException
                        Throw New Exception("Login to server failed.")
                    Catch ex As Exception
                        Throw
                    End Try
                End If
            End If
            Dim tempSourcePath As String = ""
            Dim sourcePath As String
            Try
                ' The encoding decides whether the staged file needs inflating: GZip is
                ' decompressed into a new temp file made from the cache path, Uncompressed uses
                ' the staged file as it is, and any other value throws NotImplementedException.
                Select Case actualEncoding
                    Case FileEncoding.CompressedGZip
                        srcFileInfo.Refresh()
                        ' Refresh re-reads the file state after the download; a missing or empty
                        ' staged file is reported as not found on the server.
                        If Not srcFileInfo.Exists OrElse srcFileInfo.Length = 0 Then
                            Throw New NotifyUserException(String.Format("Attachment {0}, type {1} not found on the server", attachmentId, type))
                        End If
                        Try
                            Using f As FileStream = srcFileInfo.OpenRead()
                                ' Creates the temp file
                                Dim result As KeyValuePair(Of String, FileStream) = WellaBex.FileServices.CreateTempFile(tempFilesPath)
                                tempSourcePath = result.Key
                                Using fz As FileStream = result.Value ' this is the attachment
                                    Using Z As GZipStream = New GZipStream(f, IO.Compression.CompressionMode.Decompress)
                                        ' VB bounds make the buffer 4097 bytes; blocks are copied
                                        ' until Read returns zero.
                                        Dim buffer(4096) As Byte
                                        Dim n As Integer = Z.Read(buffer, 0, buffer.Length)
                                        Do While (n <> 0)
                                            fz.Write(buffer, 0, n)
                                            n = Z.Read(buffer, 0, buffer.Length)
                                        Loop
                                    End Using
                                End Using
                                sourcePath = tempSourcePath
                            End Using
                        Catch ex As Exception
                            Throw New NotifyUserException("Attachment is corruped: unable to decompress attachment", ex.Message, ex)
                        End Try
                    Case FileEncoding.Uncompressed
                        sourcePath = srcFolderPath
                    Case Else
                        Throw New NotImplementedException()
                End Select
                ' The result replaces an existing cache file by copy and delete, or is moved into
                ' place when none exists.
                If File.Exists(tempFilesPath) Then
                    IO.File.Copy(sourcePath, tempFilesPath, True)
                    IO.File.Delete(sourcePath)
                Else
                    IO.File.Move(sourcePath, tempFilesPath)
                End If
                Try
                    ' The "Z" copy is removed after success, while the buffered file used directly
                    ' (expectSrcNearTarget True) is kept; errors here are ignored.
                    If Not expectSrcNearTarget AndAlso IO.File.Exists(srcFolderPath) Then
                        IO.File.Delete(srcFolderPath)
                    End If
                Catch
                End Try
                Try
                    ' In the GZip case the decompressed file was already moved or deleted above,
                    ' so this only removes whatever is left.
                    If Not String.IsNullOrEmpty(tempSourcePath) AndAlso IO.File.Exists(tempSourcePath) Then
                        IO.File.Delete(tempSourcePath)
                    End If
                Catch
                End Try
            Catch ex As Exception
                ' The cache file is deleted so that a partial file is not returned by the
                ' cache check on a later call, and so is a failed download in "Z", which the
                ' check before the download would take for a finished one.
                Try
                    ' Invalidate cache
                    File.Delete(tempFilesPath)
                    If Not expectSrcNearTarget Then File.Delete(srcFolderPath)
                Catch
                End Try
                Throw
            End Try
        Catch ex As Exception
            'Use last cache(attachement download failed)
            'Create download directory into local files vector
            Dim backupPath As String = IO.Path.Combine(BizUtils.RootLocalFolder, "Files")
            If Not Directory.Exists(backupPath) Then
                Directory.CreateDirectory(backupPath)
            End If
            backupPath = IO.Path.Combine(backupPath, fileName) 'try to copy the attachement using its real name into Files foldder

            'Check for already downloaded file into files
            If File.Exists(backupPath) Then
                Return backupPath
            End If

            ' Otherwise a NotifyUserException is logged and rethrown as is, and any other error is
            ' wrapped in one with its message.
            If TypeOf ex Is NotifyUserException Then
                GCF.LogService.Log(ex, "")
                Throw
            Else
                Dim nue As NotifyUserException = New NotifyUserException(GCF.LogService.Format("Error downloading attachment: {0}", ex.Message), ex)
                GCF.LogService.Log(nue, "")
                Throw nue
            End If
        End Try
        Return tempFilesPath
    End Function

    Public Shared Function DeleteAccount(ByVal accountId As Guid) As Boolean
        ' Deletes an account through the client data service and returns the service's result; the
        ' ServiceManager is disposed on exit.
        Using cm As New ServiceManager(Of IClientDataService)(Nothing, ServiceManagerInitParameters.Create(True))
            Return cm.Manager.DeleteAccount(accountId)
        End Using
    End Function

End Class
