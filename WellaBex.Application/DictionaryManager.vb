Imports System.IO
Imports DevExpress.Compression
Imports DevExpress.XtraSpellChecker
Imports System.Threading

Partial Public Class DictionaryManager

    ''' <summary>
    ''' Builds a manager rooted at RootFolder, and the constructor creates that folder if it does
    ''' not exist yet.
    ''' </summary>
    Public Shared Function Create() As DictionaryManager

        Return New DictionaryManager(RootFolder)

    End Function

    Public Shared ReadOnly Property RootFolder As String

        Get
            ' Path.Combine over a one-element array returns that element unchanged, so the result
            ' is just the path returned for "Dictionaries".
            Dim arrPath() As String = New String() {BusinessLayer.BizUtils.GetRoamingFolderPath("Dictionaries")}
            Return Path.Combine(arrPath)
        End Get

    End Property

    Private _localPath As String
    Private _dirInfo As DirectoryInfo
    ''' <summary>
    ''' Keyed by candidate file name without the .zip suffix. An entry whose Dictionary is Nothing
    ''' records a failed attempt, so this manager does not download or unpack that name again. It is
    ''' read and written only inside LoadDictionary under _loadLock.
    ''' </summary>
    Private cacheAttempts As New Dictionary(Of String, DictionaryInfo)
    ''' <summary>
    ''' Serializes LoadDictionary so a background preload and a foreground load never touch
    ''' cacheAttempts or the same zip file at once.
    ''' </summary>
    Private ReadOnly _loadLock As New Object()
    Private Const DefaultCulture As String = "en-US"
    Private Const DefaultDictionaryName As String = "default"

    ''' <summary>
    ''' Creates the folder up front so later downloads and custom dictionary files have somewhere to
    ''' go.
    ''' </summary>
    Public Sub New(localPath As String)
        Dim di As New DirectoryInfo(localPath)
        If Not di.Exists Then
            di.Create()
        End If
        _dirInfo = di
    End Sub

    ''' <summary>
    ''' Returns the per-culture user word file, named after the culture, so en-US gives en-US.dic.
    ''' For en-US only, an older custom.dic is renamed into place when the new file is missing. An
    ''' empty file is written if none exists, so the custom dictionary always has a backing file.
    ''' </summary>
    Private Function GetCustomDictionary(cultureInfo As Globalization.CultureInfo) As DevExpress.XtraSpellChecker.ISpellCheckerDictionary

        Dim customDictionaryFileName As String = (cultureInfo.Name.Replace("/"c, "_"c) & ".dic")
        Dim customDictionaryFilePath As String = Path.Combine(Me._dirInfo.FullName, customDictionaryFileName)
        If (Not File.Exists(customDictionaryFilePath) AndAlso (cultureInfo.Name = DefaultCulture)) Then
            Dim legacyCustomDictionaryFileName As String = "custom.dic"
            Dim legacyCustomDictionaryFilePath As String = Path.Combine(Me._dirInfo.FullName, legacyCustomDictionaryFileName)
            If File.Exists(legacyCustomDictionaryFilePath) Then
                File.Move(legacyCustomDictionaryFilePath, customDictionaryFilePath)
            End If
        End If
        If Not File.Exists(customDictionaryFilePath) Then
            File.WriteAllText(customDictionaryFilePath, "")
        End If
        Return New SpellCheckerCustomDictionary(customDictionaryFilePath, cultureInfo)

    End Function

    ''' <summary>
    ''' Tries the thread's current culture first, then the language and default names in the order
    ''' GetFileNames yields them.
    ''' </summary>
    Public Function LoadForCurrentCulture() As DictionaryInfo

        Return LoadDictionary(Thread.CurrentThread.CurrentCulture)

    End Function

    ''' <summary>
    ''' With Nothing, GetFileNames skips the culture-specific name and yields only en-US, then
    ''' default.
    ''' </summary>
    Public Function LoadDefault() As DictionaryInfo

        Return LoadDictionary(Nothing)

    End Function

    ''' <summary>
    ''' Returns at once while the load runs on a thread-pool thread. It fills cacheAttempts, so a
    ''' later LoadDictionary for the same culture is answered from the cache.
    ''' </summary>
    Public Sub PreloadDictionaries(cultureInfo As Globalization.CultureInfo)
        ThreadPool.QueueUserWorkItem(AddressOf Me.PreloadDictionariesInternal, cultureInfo)
    End Sub

    ''' <summary>
    ''' Calls GetCustomDictionary directly so the culture's .dic file exists even when no archive
    ''' could be loaded.
    ''' </summary>
    Private Sub PreloadDictionariesInternal(ByVal arg As Object)
        Dim cultureInfo As Globalization.CultureInfo = CType(arg, Globalization.CultureInfo)
        LoadDictionary(cultureInfo)
        Me.GetCustomDictionary(cultureInfo)
        HtmlDevXRichEditor.PreloadDictionaries()
    End Sub

    Public Iterator Function EnumerateDictionaryCultures() As IEnumerable(Of Globalization.CultureInfo)
        ' Attention! The list of cultures should be not empty.
        Yield Globalization.CultureInfo.GetCultureInfo("en-US")
    End Function

    ''' <summary>
    ''' Copies in chunks until Read returns 0. The VB array bound of 16000 gives a 16001-byte
    ''' buffer.
    ''' </summary>
    Private Shared Sub CopyStream(ByVal source As Stream, ByVal target As Stream)
        Dim buffer() As Byte = New Byte(16000) {}
        While True
            Dim bytesRead As Integer = source.Read(buffer, 0, buffer.Length)
            If bytesRead <= 0 Then
                Exit While
            End If
            target.Write(buffer, 0, bytesRead)
        End While
    End Sub

    ''' <summary>
    ''' Walks the candidate names in order and returns the first one that yields a dictionary,
    ''' downloading name.zip when it is not on disk. Every outcome per name is memoized, failures
    ''' included. When all candidates fail, the result is an empty DictionaryInfo with both
    ''' properties Nothing.
    ''' </summary>
    Public Function LoadDictionary(cultureInfo As Globalization.CultureInfo) As DictionaryInfo

        SyncLock _loadLock
        For Each fileName As String In GetFileNames(cultureInfo)
            'available already
            If cacheAttempts.ContainsKey(fileName) Then
                Dim info As DictionaryInfo = cacheAttempts(fileName)
                If (Not info.Dictionary Is Nothing) Then
                    Return info
                End If
                Continue For
            End If

            'else, assume we don't have it and try, if unsuccessful download
            Dim zipFileName As String = fileName & ".zip"
            Dim zipFilePath As String = Path.Combine(Me._dirInfo.FullName, zipFileName)
            'download dictionaries
            Dim zipFile As New FileInfo(Path.Combine(Me._dirInfo.FullName, zipFileName))
            ' An archive already on disk is reused as is. Download's result is ignored; Refresh
            ' re-reads the file state so Exists and Length reflect whatever the attempt left
            ' behind.
            If (Not zipFile.Exists) Then
                Download(zipFileName, zipFile.FullName)
                zipFile.Refresh()
            End If

            ' A missing or zero-length archive skips parsing and falls through to caching the name
            ' as failed.
            If (zipFile.Exists AndAlso (zipFile.Length > 0)) Then
                Dim dict As ISpellCheckerDictionary = Nothing
                Try
                    Using stream As FileStream = File.Open(zipFilePath, FileMode.Open)
                        Using archive As ZipArchive = ZipArchive.Read(stream)
                        Dim dicFile, affFile, alpFile As Stream
                        dicFile = Nothing
                        affFile = Nothing
                        alpFile = Nothing
                        Try
                        ' Takes the first .aff, the first .dic or .xlg, and the first .alp entry,
                        ' matching the extension case-insensitively. Other entries are ignored.
                        For Each part As ZipItem In archive
                            Select Case Path.GetExtension(part.Name).Trim("."c).ToLowerInvariant()
                                Case "aff"
                                    If (affFile Is Nothing) Then
                                        affFile = part.Open
                                    End If
                                Case "dic", "xlg"
                                    If (dicFile Is Nothing) Then
                                        dicFile = part.Open
                                    End If
                                Case "alp"
                                    If (alpFile Is Nothing) Then
                                        alpFile = part.Open
                                    End If
                            End Select
                        Next

                        ' Without a word list there is no dictionary. An .alp file selects the
                        ' ISpell format, and anything else is loaded as Hunspell from the .dic and
                        ' .aff pair.
                        If dicFile Is Nothing Then
                            dict = Nothing
                        ElseIf (alpFile IsNot Nothing) Then
                            Dim ispellDic As New SpellCheckerISpellDictionary()
                            ispellDic.LoadFromStream(dicFile, affFile, alpFile)
                            dict = ispellDic
                        Else
                            Dim hunspellDic As New HunspellDictionary()
                            ' Both entries are first buffered into memory streams and rewound to
                            ' position 0, so Hunspell loading reads them from the start.
                            Using ms1 As New MemoryStream
                                Using ms2 As New MemoryStream
                                    CopyStream(dicFile, ms1)
                                    CopyStream(affFile, ms2)
                                    ms1.Position = 0
                                    ms2.Position = 0
                                    hunspellDic.LoadFromStream(ms1, ms2)
                                End Using
                            End Using
                            dict = hunspellDic
                        End If

                        Finally
                        ' Closes whichever entry streams were opened, whether or not loading
                        ' succeeded.
                        Dim streams() As Stream = New Stream() {dicFile, alpFile, affFile}
                        For Each st As Stream In streams
                            If (st IsNot Nothing) Then
                                st.Close()
                            End If
                        Next
                        End Try
                        End Using
                    End Using

                Catch ex As Exception
                    ' An archive that fails to open or parse is deleted, so a later manager trying
                    ' this name downloads it again. A failed delete is ignored, and the error is
                    ' still logged.
                    Try
                        File.Delete(zipFilePath)
                    Catch
                    End Try
                    GCF.LogService.Log(ex, zipFilePath)
                    dict = Nothing
                End Try

                Dim retVal As New DictionaryInfo()
                If (Not dict Is Nothing) Then

                    retVal.Dictionary = dict

                    Dim cultureName As String
                    ' Maps the archive name back to a culture: default means en-US, and any other
                    ' name is used as the culture name itself.
                    If (String.Equals(fileName, DefaultDictionaryName, StringComparison.OrdinalIgnoreCase)) Then
                        cultureName = DefaultCulture
                    Else
                        cultureName = fileName
                    End If

                    ' The dictionary culture is set from the file name only when that name differs
                    ' from en-US and GetCultureInfo accepts it. Otherwise the requested culture is
                    ' used, or en-US when none was given. For example, LoadDefault finds en-US
                    ' equal to DefaultCulture, and with cultureInfo Nothing it ends up with en-US.
                    Dim hasToDefault As Boolean
                    If (Not String.Equals(cultureName, DefaultCulture, StringComparison.OrdinalIgnoreCase)) Then
                        Try
                            dict.Culture = Globalization.CultureInfo.GetCultureInfo(cultureName)
                            hasToDefault = False
                        Catch ex As Exception
                            hasToDefault = True
                        End Try
                    Else
                        hasToDefault = True
                    End If
                    If hasToDefault Then
                        If (cultureInfo Is Nothing) Then
                            dict.Culture = Globalization.CultureInfo.GetCultureInfo(DefaultCulture)
                        Else
                            dict.Culture = cultureInfo
                        End If
                    End If

                    ' The custom dictionary follows the culture just assigned, so all archives
                    ' that resolve to one culture share a single .dic file.
                    retVal.CustomDictionary = GetCustomDictionary(dict.Culture)
                    cacheAttempts.Add(fileName, retVal)
                    Return retVal
                End If
            End If

            ' Adding Nothing stores an empty DictionaryInfo that marks the name as failed. Add
            ' cannot hit a duplicate key here, because names already cached were skipped above
            ' under the same lock.
            cacheAttempts.Add(fileName, Nothing)
        Next
        End SyncLock
        Return Nothing

    End Function

    ''' <summary>
    ''' Yields candidates from most to least specific; for example, pt-BR gives pt_BR, pt, pt_br,
    ''' pt_BR, default. The repeated pt_BR is harmless because LoadDictionary skips names it has
    ''' already cached. Without a culture, the list starts at en-US.
    ''' </summary>
    Private Shared Iterator Function GetFileNames(cultureInfo As Globalization.CultureInfo) As IEnumerable(Of String)
        Dim lang As String = DefaultCulture

        If (Not cultureInfo Is Nothing) Then
            Yield cultureInfo.Name.Replace("-"c, "_"c)
            lang = cultureInfo.TwoLetterISOLanguageName
        End If

        If (Not (lang = DefaultDictionaryName)) Then
            Yield lang
        End If

        If (lang = "pt") Then
            Yield "pt_br"
            Yield "pt_BR"
        ElseIf (lang = "es") Then
            Yield "es_ES"
        ElseIf (lang = "hi") Then
            Yield "hi_IN"
        End If

        Yield DefaultDictionaryName

    End Function

    ''' <summary>
    ''' Fetches the named archive from the fixed download location into targetFilePath and returns
    ''' True on success. A 404 returns False without logging; any other failure is logged and also
    ''' returns False.
    ''' </summary>
    Public Function Download(ByVal fileName As String, ByVal targetFilePath As String) As Boolean
        Dim url As String = ("http://downloads.example/app/spellchecker/devxpress/" & fileName)
        Try
            Using webClient As New Net.WebClient
                webClient.DownloadFile(url, targetFilePath)
                Return True
            End Using
        Catch ex As Net.WebException
            If ((Not ex.Response Is Nothing) AndAlso (TypeOf ex.Response Is Net.HttpWebResponse)) Then
                Dim httpResponse As Net.HttpWebResponse = CType(ex.Response, Net.HttpWebResponse)
                If (httpResponse.StatusCode = Net.HttpStatusCode.NotFound) Then
                    ' The dictionary is not available on the server
                    Return False
                End If
            End If
            GCF.LogService.Log(ex, url)
        Catch ex As Exception
            GCF.LogService.Log(ex, url)
        End Try
        Return False
    End Function

End Class
