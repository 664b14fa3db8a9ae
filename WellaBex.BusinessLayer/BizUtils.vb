' ReSharper disable once CheckNamespace
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Imports DP = WellaBex.DataLayer
Imports WellaBex.CommonData

''' <summary>
''' Shared helpers for the business layer: parsing user input into decimals, GUIDs and dates,
''' testing and formatting contact data, comparing arrays as unordered collections, and matching
''' search words. It also resolves folders through a user folder locator service that is looked up
''' on first use, and on first access decides and saves where the database folder lives. Decryption
''' uses a supplied key collection or falls back to the global cache. The classes after the module
''' wrap data readers so that a lock and an owned exclusive reader are released together on dispose,
''' read audit dates and optional columns, and load crypto keys from local ".key" files.
''' </summary>
Public Module BizUtils

    ''' <summary>
    ''' Cached locator behind UserFolderLocator; all folder properties below go through it.
    ''' </summary>
    Private _userFolderLocator As Windows.IUserFolderLocator

    Private ReadOnly Property UserFolderLocator As Windows.IUserFolderLocator
        Get
            ' If the service lookup leaves the field Nothing, the lookup runs again on the next
            ' access and callers receive Nothing.
            If _userFolderLocator Is Nothing Then
                GCF.GetService(_userFolderLocator)
            End If
            Return _userFolderLocator
        End Get
    End Property

    ''' <summary>
    ''' A date wins over a number, and a number wins over the raw Data text. Both are formatted with
    ''' the current culture, so the same value gives different text under different user locales.
    ''' </summary>
    Public Function ToLegacyData(ByVal data As FieldValue) As String
        ' 3.2 change: dates and money are input as is, not converted.

        If data.Date.HasValue Then
            Return data.Date.Value.ToString(Globalization.CultureInfo.CurrentCulture)
        ElseIf data.Numeric.HasValue Then
            Return data.Numeric.Value.ToString(Globalization.CultureInfo.CurrentCulture)
        Else
            Return data.Data
        End If
    End Function

    Public Function GetRoamingFolderPath(ByVal folderName As String) As String
        Return UserFolderLocator.GetRoamingFolderPath(folderName)
    End Function

    Public Function Nz(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value
    End Function

    ''' <summary>
    ''' Unlike the folder locator, the crypto service is looked up again on every call and is not
    ''' cached.
    ''' </summary>
    Public Function CryptoFactory() As ICryptoKeyFilter
        Dim service As ICryptoKeyFilter = Nothing
        GCF.GetService(service)
        Return service
    End Function

    Public Function GetAvailableKeys() As CryptoKeyInfo()
        Return CryptoFactory.GetKeysForUser(ConnectionManager.UserId, False).ToArray()
    End Function

    Public Function DeserializeData(Of T)(ByVal xmlData As String) As T

        Return GCF.ServiceMap.GetService(Of WellaBex.Services.IFieldValueConverterService)().FromXml(Of T)(xmlData)
    End Function

    Public Function SerializeData(Of T)(ByVal data As T) As String

        Return GCF.ServiceMap.GetService(Of WellaBex.Services.IFieldValueConverterService)().ToXml(data)
    End Function

    ''' <summary>
    ''' Entries with an empty value, and entries that AddDetailData rejects, are skipped. Nothing is
    ''' returned for a Nothing sequence, an empty one, or one where no entry was added, so callers
    ''' can treat Nothing as "no extended-field filter".
    ''' </summary>
    Friend Function ToExtendedFieldSearchInfo(Of T As {IExtendedField, IDetailData})(ByVal obj As IEnumerable(Of T)) As DP.FindCriteriaWorker
        If obj IsNot Nothing Then
            Dim criteria As New DP.FindCriteriaWorker
            Dim hasValues As Boolean = False
            For Each data In obj
                If data.Value.HasNonEmptyValue AndAlso criteria.AddDetailData(data, ConnectionManager.CustomFieldsExplicit) Then
                    hasValues = True
                End If
            Next

            If hasValues Then
                Return criteria
            End If
        End If

        Return Nothing
    End Function


    Public Function GetId(ByVal value As IHasId) As Guid?
        If value Is Nothing Then
            Return Nothing
        Else
            Return value.Id
        End If
    End Function

    Public Function ParseInputDecimal(ByVal val As Object) As Decimal?
        Return ParseInputDecimal(val, ExpectedInputStyles.None)
    End Function

    ''' <summary>
    ''' Boxed Decimal, Integer, Single and Double values convert directly. Other types, such as
    ''' Long, go through their string form. Null, DBNull, empty and whitespace-only input give
    ''' Nothing, as does text that no style and culture pair accepts.
    ''' </summary>
    Public Function ParseInputDecimal(ByVal val As Object, ByVal styles As ExpectedInputStyles) As Decimal?
        If val Is Nothing OrElse val Is DBNull.Value Then
            Return Nothing
        End If

        If TypeOf val Is Decimal OrElse TypeOf val Is Integer OrElse TypeOf val Is Single OrElse TypeOf val Is Double Then
            Return Convert.ToDecimal(val)
        End If

        Dim s As String = val.ToString()
        If String.IsNullOrEmpty(s) Then
            Return Nothing
        End If

        s = s.Trim()
        If String.IsNullOrEmpty(s) Then
            Return Nothing
        End If

        Dim mult As Decimal = decimal.One
        ' The Percent flag only has an effect when the text really ends in "%". For example,
        ' "12.5%" becomes "12.5", which parses to 12.5 and is divided by 100 to give 0.125.
        ' TrimEnd removes every trailing "%", not just one.
        If (styles And ExpectedInputStyles.Percent) = ExpectedInputStyles.Percent AndAlso s.EndsWith("%") Then
            mult = decimal.One * 100
            s = s.TrimEnd("%"c)
        End If

        ' The strict style is tried first in both cultures, then the looser Number style. With a
        ' German current culture, "1,5" fails AllowDecimalPoint under the invariant culture and
        ' then parses as 1.5 under the current culture. "1,234.5" fails both strict attempts on an
        ' English system and then parses as 1234.5 under Number with the invariant culture.
        Dim numStyles As Globalization.NumberStyles() = {
            Globalization.NumberStyles.AllowDecimalPoint,
            Globalization.NumberStyles.Number
        }

        ' The invariant culture comes first, so text with a dot decimal separator parses the same
        ' way regardless of the user's locale.
        Dim ci As Globalization.CultureInfo() = {
            Globalization.CultureInfo.InvariantCulture,
            Thread.CurrentThread.CurrentCulture
        }

        For Each n As Globalization.NumberStyles In numStyles
            For Each c As Globalization.CultureInfo In ci
                Dim dec As Decimal = Nothing
                If Decimal.TryParse(s, n, c, dec) Then
                    Return (dec / mult)
                End If
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Both paths are normalised to absolute form before a case-insensitive comparison, so relative
    ''' and absolute spellings of the same location compare equal. GetFullPath throws on Nothing or
    ''' on malformed paths.
    ''' </summary>
    Public Function IsPathSame(ByVal path1 As String, ByVal path2 As String) As Boolean
        Return Path.GetFullPath(path1).Equals(Path.GetFullPath(path2), StringComparison.CurrentCultureIgnoreCase)
    End Function


    ''' <summary>
    ''' Nothing, an empty string and whitespace-only text all count as empty.
    ''' </summary>
    Public Function IsEmpty(ByVal s As String) As Boolean
        If Not String.IsNullOrEmpty(s) Then
            If Not Regex.IsMatch(s, "^\s*$", RegexOptions.Singleline) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' A contact is empty only when it has no default address and every listed text field is blank.
    ''' ContactName is dereferenced without a check, so it must not be Nothing when d is set.
    ''' </summary>
    Public Function IsEmpty(ByVal d As IContactData) As Boolean
        If d Is Nothing Then
            Return True
        End If

        With d
            If Not IsEmpty(.CompanyName) Then
                Return False
            End If

            If Not IsEmpty(.ContactName.GetFullName()) Then
                Return False
            End If

            If .DefaultAddress.HasValue Then
                Return False
            End If

            If Not IsEmpty(.Email) Then
                Return False
            End If

            If Not IsEmpty(.Fax) Then
                Return False
            End If

            If Not IsEmpty(.Mobile) Then
                Return False
            End If

            If Not IsEmpty(.Phone) Then
                Return False
            End If

            If Not IsEmpty(.PhoneExt) Then
                Return False
            End If

            If Not IsEmpty(.Salutation) Then
                Return False
            End If

            If Not IsEmpty(.Title) Then
                Return False
            End If
        End With

        Return True
    End Function

    ''' <summary>
    ''' Both factories hand out fresh instances of the FormattableMultichoice helpers on each call.
    ''' </summary>
    Public Function CreateFormattableMultichoiceComparer() As IComparer
        Return New FormattableMultichoice.Comparer
    End Function

    Public Function CreateFormattableMultichoiceFormatter(ByVal values As IEnumerable) As IFormatProvider
        Return New FormattableMultichoice.Formatter(values)
    End Function

    ''' <summary>
    ''' Email stands in for a missing company. For example, name "Ann Lee" with no company and email
    ''' "a@x" gives "Ann Lee (a@x)". Without a name, the company or email is returned alone, which
    ''' may be Nothing or "". d must not be Nothing.
    ''' </summary>
    Public Function ToString(ByVal d As IContactData) As String
        Dim company As String = d.CompanyName
        If String.IsNullOrEmpty(company) Then
            company = d.Email
        End If

        Dim name As String = d.ContactName.GetFullName()
        If Not String.IsNullOrEmpty(name) Then
            If Not String.IsNullOrEmpty(company) Then
                Return String.Format("{0} ({1})", name, company)
            Else
                Return name
            End If
        Else
            Return company
        End If
    End Function

    ''' <summary>
    ''' Unlike AdjustValue, this keeps Nothing as Nothing. max must not be negative when s is longer
    ''' than it, because Substring would throw.
    ''' </summary>
    Public Function Trim(ByVal s As String, ByVal max As Integer) As String
        If String.IsNullOrEmpty(s) OrElse s.Length <= max Then
            Return s
        Else
            Return s.Substring(0, max)
        End If
    End Function

    ''' <summary>
    ''' Recognises query-backed sources by interface first, then by the type's namespace or name,
    ''' which also covers wrapper and placeholder types that implement neither interface.
    ''' </summary>
    Public Function IsLinqTable(ByVal ds As Object) As Boolean
        If TypeOf ds Is IQueryBasedDataSource OrElse TypeOf ds Is System.Data.Linq.ITable Then
            Return True
        ElseIf ds IsNot Nothing Then
            Dim t = ds.GetType()
            If t.Namespace = "System.Data.Linq" Then
                Return True
            End If
            Dim typeName As String = t.Name
            If typeName.Contains("ThreadSafeProxy") OrElse typeName = "NotLoadedObject" Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Normalises the string in place: Nothing becomes "", and longer text is cut to maxLength
    ''' characters.
    ''' </summary>
    Friend Sub AdjustValue(ByRef value As String, ByVal maxLength As Integer)
        If value Is Nothing Then
            value = ""
        Else
            If value.Length > maxLength Then
                value = value.Substring(0, maxLength)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A new value at exactly midnight is treated as date-only and keeps the old time of day. For
    ''' example, a new value at 00:00 with an old value at 14:30 yields the new date at 14:30.
    ''' Because of this, an explicit midnight cannot be set through this method.
    ''' </summary>
    Public Function AdjustTime(ByVal newTime As DateTime, ByVal oldTime As DateTime) As DateTime
        If newTime.TimeOfDay.TotalMilliseconds = 0 Then
            Return newTime.Date.Add(oldTime.TimeOfDay)
        Else
            Return newTime
        End If
    End Function

    ''' <summary>
    ''' Compares the arrays as multisets: order is ignored but duplicates must match in count. For
    ''' {1,1,2} against {1,2,2}, the lengths match, the first 1 is removed, and the second 1 is not
    ''' found, so the result is False. Two Nothing arrays are equal; one Nothing array is not.
    ''' </summary>
    Public Function IsSameAs(Of T As IEquatable(Of T))(ByVal V1() As T, ByVal V2() As T) As Boolean
        If V1 Is Nothing Then
            Return V2 Is Nothing
        End If
        If V2 Is Nothing Then
            Return False
        End If
        If V1.Length <> V2.Length Then
            Return False
        End If

        Dim l As List(Of T) = V2.ToList()
        For Each v1Item In V1
            If Not l.Remove(v1Item) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' For all-day items the new value is taken as is, including midnight, with no time carried
    ''' over.
    ''' </summary>
    Public Function AdjustTime(ByVal newTime As DateTime, ByVal oldTime As DateTime, ByVal isAllDay As Boolean) As DateTime
        If isAllDay Then
            Return newTime
        Else
            Return BizUtils.AdjustTime(newTime, oldTime)
        End If
    End Function

    ''' <summary>
    ''' The thresholds are strict: exactly 1024 gives "1,024 bytes", while 1536 gives "1.5KB". The
    ''' "/" operator produces a Double, so the result keeps one decimal place, and separators follow
    ''' the current culture.
    ''' </summary>
    Public Function FormatBytes(ByVal bytes As Long) As String
        If bytes > 1024 * 1024 Then
            Return String.Format("{0:#,##0.0}MB", bytes / 1024 / 1024)
        ElseIf bytes > 1024 Then
            Return String.Format("{0:#,##0.0}KB", bytes / 1024)
        Else
            Return String.Format("{0:#,##0} bytes", bytes)
        End If
    End Function

    ''' <summary>
    ''' Each object type gets its own folder, named by its full type name under FormSettings in the
    ''' root local folder, and the folder is created if missing. obj must not be Nothing.
    ''' </summary>
    Public Function GetSharedSettingsPath(ByVal fn As String, ByVal obj As Object) As String
        Dim folder As String = Path.Combine(BizUtils.RootLocalFolder, Path.Combine("FormSettings", obj.GetType().FullName))
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Return Path.Combine(folder, fn)
    End Function

    ''' <summary>
    ''' An empty note is never decrypted. If a preferred key id is given, only the matching key is
    ''' looked up in the supplied keys or the global cache and returned with the note unchanged. A
    ''' non-empty note is decrypted by the key collection.
    ''' </summary>
    Public Function TryDecrypt(ByVal note As String, ByVal keys As CryptoKeyCollection,
        ByVal preferredKeyId As Guid?) As KeyValuePair(Of CryptoKeyInfo, String)

        Dim key As CryptoKeyInfo = Nothing
        If String.IsNullOrEmpty(note) Then
            ' leave as is - empty note
            If preferredKeyId IsNot Nothing Then
                If keys Is Nothing OrElse keys.Keys Is Nothing Then
                    keys = GlobalCache.Instance.GetAvailableCryptoKeys()
                End If

                If keys IsNot Nothing AndAlso keys.Keys IsNot Nothing Then
                    key = keys.Keys.FirstOrDefault(Function(x) x.Id = preferredKeyId.Value)
                End If
            End If
        Else
            Try
                If keys Is Nothing OrElse keys.Keys Is Nothing Then
                    keys = GlobalCache.Instance.GetAvailableCryptoKeys()
                End If

                ' Any exception during decryption is swallowed, so the caller gets the fallback
                ' pair below with the original text.
                If keys IsNot Nothing Then
                    Return keys.TryDecrypt(note, preferredKeyId)
                End If
            Catch ex As Exception
            End Try
        End If

        ' Fallback result: the key is Nothing unless found for an empty note, and the note is
        ' returned untouched.
        Return New KeyValuePair(Of CryptoKeyInfo, String)(key, note)
    End Function

    Public ReadOnly Property RootLocalFolder As String
        Get
            Return UserFolderLocator.RootLocalFolder
        End Get
    End Property

    Public ReadOnly Property LocalSettingsFolder As String
        Get
            Return UserFolderLocator.LocalSettingsFolder
        End Get
    End Property

    ''' <summary>
    ''' DbLocationMode 0 means undecided. On the first read, the mode becomes 1 if a Databases
    ''' folder already exists under the root local folder, or 2 otherwise, and it is saved so the
    ''' detection runs only once. Reading this property can therefore write user settings.
    ''' </summary>
    Public ReadOnly Property IsDatabaseFolderInLocalAppData As Boolean
        Get
            If My.Settings.DbLocationMode = 0 Then
                ' try to detect a way to locate a database
                If Directory.Exists(Path.Combine(RootLocalFolder, "Databases")) Then
                    My.Settings.DbLocationMode = 1
                Else
                    My.Settings.DbLocationMode = 2
                End If
                My.Settings.Save()
            End If

            ' A redirected root folder, or mode 1, keeps databases under the root local folder.
            ' Every other case uses the local application data folder.
            If (UserFolderLocator.RootFolderRedirected OrElse My.Settings.DbLocationMode = 1) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' The chosen folder is created on access if it does not exist, so callers can write to it
    ''' directly.
    ''' </summary>
    Public ReadOnly Property RootDatabaseFolder As String
        Get
            If Not IsDatabaseFolderInLocalAppData Then
                Return EnsureFolder(Path.Combine(RootLocalFolder, "Databases"))
            Else
                Return EnsureFolder(Path.Combine(LocalAppFolder, "Databases"))
            End If
        End Get
    End Property

    Private Function EnsureFolder(ByVal fld As String) As String
        If Not Directory.Exists(fld) Then
            Directory.CreateDirectory(fld)
        End If

        Return fld
    End Function

    ''' <summary>
    ''' The folder is created on every access where it is missing.
    ''' </summary>
    Public ReadOnly Property LocalAppFolder As String
        Get
            Return EnsureFolder(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex"))
        End Get
    End Property

    ''' <summary>
    ''' Lower-cased names of listeners already handed out in this process. This makes the "delete
    ''' old log" step happen once per name, whatever its casing.
    ''' </summary>
    Private listenersCreated As New HashSet(Of String)

    ''' <summary>
    ''' On the first request for a name, any existing log file is deleted, and a failure to delete
    ''' is ignored. Later requests for the same name leave the file in place. A new listener is
    ''' returned on every call.
    ''' </summary>
    Public Function CreateAuditListener(ByVal name As String) As System.Diagnostics.TraceListener
        Dim tf As String = Path.Combine(LogPath, name & ".log")
        If listenersCreated.Add(name.ToLower()) Then
            Try
                If File.Exists(tf) Then
                    File.Delete(tf)
                End If
            Catch ex As Exception
            End Try
        End If

        Return New System.Diagnostics.TextWriterTraceListener(tf)
    End Function

    Public ReadOnly Property LogPath As String
        Get
            Return LocalAppFolder
        End Get
    End Property

    ''' <summary>
    ''' Lets callers iterate or index the result without a null check.
    ''' </summary>
    Public Function ToNonNullArray(Of T)(ByVal list As IEnumerable(Of T)) As T()
        If list IsNot Nothing Then
            Return list.ToArray()
        Else
            Return New T() {}
        End If
    End Function

    ''' <summary>
    ''' Produces an assignment-style fragment, for example "id=...;". If serialization fails, the
    ''' error message is placed in the JSON position instead of throwing, so it can be used in
    ''' logging.
    ''' </summary>
    Public Function ToJson(Of T)(ByVal varName As String, ByVal obj As T) As String
        Dim json As String
        Try
            json = ToJson(obj)
        Catch ex As Exception
            json = "(unable to json: " & ex.Message & ")"
        End Try
        Return String.Format("{0}={1};", varName, json)
    End Function

    Public Function ToJson(Of T)(ByVal obj As T) As String
        Return GCF.ToJson(obj)
    End Function

    ''' <summary>
    ''' Default DateTime value, kept for comparisons against unset dates.
    ''' </summary>
    Friend Readonly ZeroDate As New DateTime()

    <Runtime.CompilerServices.Extension()> _
    Public Function IsValidCrmDate(ByVal d As DateTime) As Boolean
        Return GCF.ServiceMap.GetService(Of WellaBex.Services.IFieldValueConverterService)().IsValidDate(d)
    End Function


    ''' <summary>
    ''' Guids pass through, and strings go through ParseGuid. Anything else, or an unparsable
    ''' string, gives Guid.Empty, so Empty means "no value" to callers.
    ''' </summary>
    Public Function GetGuid(ByVal v As Object) As Guid
        If v IsNot Nothing Then
            If TypeOf v Is Guid Then
                Return CType(v, Guid)
            ElseIf TypeOf v Is String Then
                Dim g As Guid? = ParseGuid(CStr(v))
                If g IsNot Nothing Then
                    Return g.Value
                End If
            End If
        End If

        Return System.Guid.Empty
    End Function

    ''' <summary>
    ''' A new but equal value is built on every access.
    ''' </summary>
    Public ReadOnly Property NonExistingGuid As Guid
        Get
            Return New Guid("FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF")
        End Get
    End Property

    ''' <summary>
    ''' Strings of 30 characters or fewer are rejected before TryParse is called. Nothing and ""
    ''' give Nothing rather than throwing.
    ''' </summary>
    Public Function ParseGuid(ByVal s As String) As Guid?
        Dim g As Guid
        If s IsNot Nothing AndAlso s.Length > 30 AndAlso Guid.TryParse(s, g) Then
            Return g
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Parsing uses the current culture. Only years from 1901 up to 49 years past the current year
    ''' are accepted; anything outside that range gives Nothing.
    ''' </summary>
    Public Function GetDate(ByVal v As Object) As Date?
        Dim d As Date
        If Date.TryParse(CStr(v), d) AndAlso d.Year > 1900 AndAlso d.Year < Date.Today.Year + 50 Then
            Return d
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Matching is case-insensitive, and unknown types map to Object. dataType must not be Nothing.
    ''' </summary>
    Public Function GetTypeCodeWithDataType(ByVal dataType As String) As TypeCode
        Select Case dataType.ToLower()
            Case "datetime"
                Return TypeCode.DateTime
            Case "number", "percent", "currency"
                Return TypeCode.Decimal
            Case "text"
                Return TypeCode.String
            Case Else
                Return TypeCode.Object
        End Select
    End Function

    ''' <summary>
    ''' The pattern is not anchored, so it also finds an address embedded in longer text.
    ''' </summary>
    Private ReadOnly _regex As Regex = New Regex("([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,13})")

    Public ReadOnly Property EmailRegex As Regex
        Get
            Return _regex
        End Get
    End Property

    ''' <summary>
    ''' Passes the words as a single collection to the overload below.
    ''' </summary>
    Public Function ContainsText(ByVal text As String, ParamArray ByVal values As String()) As Boolean
        Return ContainsText(text, DirectCast(values, IEnumerable(Of String)))
    End Function

    ''' <summary>
    ''' Non-empty values are joined with spaces, and every space-separated word of text must occur
    ''' somewhere in that joined string, ignoring case. For example, "ann lee" against {"Anne",
    ''' "Leeds"} is True because both are substrings. An empty text is True, and a Nothing text
    ''' throws.
    ''' </summary>
    Public Function ContainsText(ByVal text As String, ParamArray ByVal values As IEnumerable(Of String)()) As Boolean
        Dim sb As New System.Text.StringBuilder
        For Each v In values
            If v IsNot Nothing Then
                For Each vs In v
                    If Not String.IsNullOrEmpty(vs) Then
                        sb.Append(vs)
                        sb.Append(" "c)
                    End If
                Next
            End If
        Next

        Dim joined = sb.ToString()
        For Each p In text.Split(" "c)
            If Not String.IsNullOrEmpty(p) Then
                If joined.IndexOf(p.Trim(), StringComparison.CurrentCultureIgnoreCase) < 0 Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function
End Module

''' <summary>
''' Registered as the default reader-operations service. Every wrapped reader is a
''' SafeExclusiveDataReader, which takes the lock and ownership described below.
''' </summary>
<DefaultService(GetType(DP.IDbReaderOperations))> _
Public Class SafeDbReaderOperations
    Implements DP.IDbReaderOperations

    Public Function WrapSafeReader(ByVal reader As IDataReader) As IDataReader Implements DP.IDbReaderOperations.WrapSafeReader
        Dim safeReader As New SafeExclusiveDataReader(reader)
        safeReader.IgnoreRowLoadErrors = True
        Return safeReader
    End Function
End Class


''' <summary>
''' Both UTC dates are read once at construction, so the object is a snapshot of the current row.
''' </summary>
Public Class AuditInfo
    Implements IHasAuditInfo

    Private ReadOnly _creationDate As DateTime, _lastEditDate As DateTime

    Public Sub New(ByVal dr As SafeExclusiveDataReader)
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
    End Sub

    Public ReadOnly Property CreationDate As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
End Class

''' <summary>
''' Adds optional-column access and audit reading to the safe reader, and ties the lifetime of a
''' database lock and an exclusive reader to this wrapper's Dispose.
''' </summary>
Public Class SafeExclusiveDataReader
    Inherits Csla.Data.SafeDataReader

    ''' <summary>
    ''' A lock is only taken when the wrapped reader is not already one of these wrappers, which
    ''' avoids a second lock for nested wrapping. It is released in Dispose.
    ''' </summary>
    Private needUnlock As IDisposable
    ''' <summary>
    ''' The exclusive reader whose ownership was taken over, disposed together with this wrapper.
    ''' </summary>
    Private disposeReader As DP.ExclusiveDataReader

    Public Function ReadAuditInfo() As AuditInfo
        Return New AuditInfo(Me)
    End Function

    ''' <summary>
    ''' Caches each column's ordinal by case-insensitive name, including -1 for missing columns, so
    ''' the GetOrdinal failure cost is paid once per name.
    ''' </summary>
    Private ReadOnly dictOptional As New Dictionary(Of String, Integer)(StringComparer.CurrentCultureIgnoreCase)

    ''' <summary>
    ''' Returns the first name that yields non-empty text. If none does, the result of the last
    ''' lookup is returned, which is Nothing when that column is missing or "" when it is present.
    ''' </summary>
    Public Function GetOptionalField(ByVal fieldName As String, ByVal ParamArray nextFields As String()) As String
        Dim f As String = GetOptionalField(fieldName)
        If String.IsNullOrEmpty(f) Then
            For Each otherF In nextFields
                f = GetOptionalField(otherF)
                If Not String.IsNullOrEmpty(f) Then
                    Exit For
                End If
            Next
        End If

        Return f
    End Function

    ''' <summary>
    ''' For example, "Owner" first tries the OwnerFirstName and OwnerLastName columns. If both give
    ''' an empty name, the single Owner column is parsed as a full name.
    ''' </summary>
    Public Function GetContactName(ByVal fieldName As String) As ContactName
        Dim c As New ContactName
        c.FirstName = GetOptionalField(fieldName + "FirstName")
        c.LastName = GetOptionalField(fieldName + "LastName")
        If c.IsEmpty Then
            Return ContactName.ParseFullName(GetOptionalField(fieldName))
        Else
            Return c
        End If
    End Function

    ''' <summary>
    ''' A missing column gives Nothing, while a present column with no text gives "", so callers can
    ''' tell the two cases apart.
    ''' </summary>
    Public Function GetOptionalField(ByVal fieldName As String) As String
        Dim ind As Integer
        If dictOptional.ContainsKey(fieldName) Then
            ind = dictOptional(fieldName)
        Else
            Try
                ind = Me.GetOrdinal(fieldName)
            Catch
                ind = -1
            End Try

            dictOptional(fieldName) = ind
        End If

        If ind >= 0 Then
            Dim s As String = Me.GetString(ind)
            If s Is Nothing Then
                Return ""
            Else
                Return s
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The reader itself is wrapped by the base class. If it is an exclusive reader, ownership is
    ''' also taken so it is disposed with this wrapper.
    ''' </summary>
    Public Sub New(ByVal reader As IDataReader)
        MyBase.new(reader)
        If Not TypeOf reader Is SafeExclusiveDataReader Then
            needUnlock = DP.DatabaseHelper.DbFactory.CreatePreferredLock()
        End If

        Dim exReader As DP.ExclusiveDataReader = TryCast(reader, DP.ExclusiveDataReader)
        If exReader IsNot Nothing Then
            Disown(exReader)
        End If
    End Sub

    ''' <summary>
    ''' Without an owned exclusive reader, every record counts as valid.
    ''' </summary>
    Public Function IsValidRecord() As Boolean
        Return disposeReader Is Nothing OrElse disposeReader.IsValidRecord()
    End Function

    ''' <summary>
    ''' Keeps the constructor below from failing when given Nothing; the base class then wraps
    ''' Nothing, and IsValid reports False.
    ''' </summary>
    Private Shared Function GetReader(ByVal reader As DP.ExclusiveDataReader) As IDataReader
        If reader IsNot Nothing Then
            Return reader.Reader
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' This path wraps the inner reader directly and takes no lock.
    ''' </summary>
    Public Sub New(ByVal reader As DP.ExclusiveDataReader)
        MyBase.new(GetReader(reader))
        Disown(reader)
    End Sub

    ''' <summary>
    ''' Records the reader for disposal and calls DisownReader on it, so the exclusive reader and
    ''' this wrapper do not both manage the inner reader.
    ''' </summary>
    Private Sub Disown(ByVal reader As DP.ExclusiveDataReader)
        disposeReader = reader
        If reader IsNot Nothing Then
            reader.DisownReader()
        End If
    End Sub

    Public ReadOnly Property IsValid As Boolean
        Get
            Return Me.DataReader IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' The base reader, the lock and the exclusive reader are released in that order, each in its
    ''' own Try, so a failure in one step does not skip the rest. Errors are only logged on an
    ''' explicit dispose. Fields are cleared so a second Dispose skips them.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            MyBase.Dispose(disposing)
        Catch ex As Exception
            If disposing Then
                GCF.LogService.Log(ex, "")
            End If
        End Try

        Try
            If needUnlock IsNot Nothing Then
                needUnlock.Dispose()
                needUnlock = Nothing
            End If
        Catch ex As Exception
            If disposing Then
                GCF.LogService.Log(ex, "")
            End If
        End Try

        Try
            If disposeReader IsNot Nothing Then
                disposeReader.Dispose()
                disposeReader = Nothing
            End If
        Catch ex As Exception
            If disposing Then
                GCF.LogService.Log(ex, "")
            End If
        End Try
    End Sub
End Class

''' <summary>
''' Serializable holder for a sort order, one entry per column in priority order.
''' </summary>
<Serializable()> Public Class ExtendedConditions
    Public SortedColumns As SortedColumn()
End Class

<Serializable()> Public Structure SortedColumn
    Public ColumnKey As String
    Public SortedAscending As Boolean

    Public Sub New(ByVal key As String, ByVal asc As Boolean)
        ColumnKey = key
        SortedAscending = asc
    End Sub
End Structure

''' <summary>
''' Registered as the default key storage. It loads keys from ".key" files in the local database's
''' crypto key folder.
''' </summary>
<DefaultService(GetType(ICryptoKeyStorageFactory))> _
Public Class LocalCryptoKeyFactory
    Implements ICryptoKeyStorageFactory

    ''' <summary>
    ''' Files for which LoadFrom returns Nothing are skipped, so unreadable key files are left out
    ''' rather than failing the enumeration.
    ''' </summary>
    <DebuggerStepThrough()>
    Private Function GetAvailableCryptoKeys(ByVal max As Integer, ByVal fileMask As String) As IEnumerable(Of CryptoKeyInfo)
        Return LocalDb.LocalDatabase.Current.GetLocalFiles(max, fileMask, CryptoKeyFolder, CryptoKeyExtension) _
        .Select(Function(x) CryptoKeyInfo.LoadFrom(x.FilePath)).Where(Function(k) k IsNot Nothing)
    End Function

    Private Function GetAvailableCryptoKeys(ByVal max As Integer) As IEnumerable(Of CryptoKeyInfo)
        Return GetAvailableCryptoKeys(max, "*")
    End Function

    Private Const CryptoKeyExtension As String = ".key"

    Private ReadOnly Property CryptoKeyFolder As String
        Get
            Return LocalDb.LocalDatabase.Current.CryptoKeysRootPath.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Passes -1 as the maximum, with the "*" mask, to ask for every key file.
    ''' </summary>
    Public Function GetAllKeys() As System.Collections.Generic.IEnumerable(Of CryptoKeyInfo) Implements ICryptoKeyStorageFactory.GetAllKeys
        Return GetAvailableCryptoKeys(-1)
    End Function

    Public Sub ReseedKey(ByVal id As System.Guid) Implements ICryptoKeyStorageFactory.ReseedKey

    End Sub
End Class
