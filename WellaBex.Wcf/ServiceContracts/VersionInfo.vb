Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' Version options their meaning
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum VersionOption

        Min = 1
        None = 0
        'Custom info about version parsing
        'By this option server check format of NoteParseInfo
        'if format is older than  one used in 3.3
        'it apply stripes of code that fix specific issue, for example migration of coord to
        'closes more often face than a bug
        FixOfNoteForCoords33 = 1
        'When present, the server supports audit change. Otherwise server just send scheme data without any
        ' atribute info. Client will know whether server supports audit change via VersionOptionPresent method
        AuditSupported = 2
        ' When present, the server supports chunk uploading. 
        UploadChunks = 3

        ' When present, the server supports sync 1.1 Microsoft Sync Framework
        Sync11Supported = 4


        ' When present, the server supports binary serialization 
        BinaryDatasetSupported = 5

        ' When present, the server supports compress modes.
        CompressionOptionsSupported = 6

        ' When present, the server supports unique account constraint
        UniqueAccountNameEnforced = 7

        ' When present, the server supports sync 1.2 Microsoft Sync Framework
        Sync12Supported = 8

        ' When present, the server supports sync 1.2, but uses sync 1.1 compatibility mode
        Sync12Compatibility = 9

        ' Used when sync is done by mass upload/download tables. It is not used any more be introduced to not break backward 
        ' compatibilty
        SyncBatch = 10
        SyncBatchObsolete = 11

        ' When present, sync logic tracks audit information
        AdvancedSyncAudit = 12

        ' When present, sync logic will keep information about detail fields
        StrongDetailFields = 13

        'When present, Task Details, because their own table, keep NoteInfo as native fields (FromDate, ToDate, ExpirationDate), not ammount of days (as in StrongDetailFields)
        NativeDetailFields = 14

        'When present, server will response on all async attachment requests (UploadAttachmentStart, UploadAttachmentChunk) with True
        AsyncUploadsOnly = 15

        ' Options the client reads that the list above did not name
        KeepServerDeviceID = 16
        CustomFields = 17
        CustomFieldsNative = 18
        AccountNameSearch = 19
        OfflineCoordinates = 20

        Max = 13
    End Enum ' VersionOption

    ''' <summary>
    ''' Information about version
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable(), DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")> _
        Public Structure VersionInfo

#Region "Methods"

        ''' <summary>
        ''' True when any pair's Key equals the option number; a null OptionParameters array means
        ''' every option is off.
        ''' </summary>
        Public Function SupportsOption([option] As VersionOption) As Boolean
            If Me.OptionParameters Is Nothing Then Return False
            ' Compared as Integer because option keys travel as plain Integers in
            ' OptionParameters.
            Dim intVersion = CInt([option])
            For Each pair In Me.OptionParameters
                If pair.Key = intVersion Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Yields the Value of each pair whose Key matches, in array order; a repeated key gives
        ''' several values.
        ''' </summary>
        Public Iterator Function GetVersionOptionValues([option] As VersionOption) As IEnumerable(Of Integer)
            ' Return in an Iterator ends the sequence, so a null array gives an empty sequence
            ' rather than an error.
            If Me.OptionParameters Is Nothing Then Return
            Dim intVersion = CInt([option])
            For Each pair In Me.OptionParameters
                If pair.Key = intVersion Then
                    Yield pair.Value
                End If
            Next
        End Function

        ''' <summary>
        ''' The options that are on, each once, in array order; empty when none.
        ''' </summary>
        Public ReadOnly Property OptionsTyped As VersionOption()
            Get
                If Me.OptionParameters Is Nothing Then Return New VersionOption() {}
                Return Me.OptionParameters.Select(Function(pair) CType(pair.Key, VersionOption)).Distinct().ToArray()
            End Get
        End Property

        ''' <summary>
        ''' Each option pair as "option=value", for logging; empty when none.
        ''' </summary>
        Public ReadOnly Property Capabilities As String()
            Get
                If Me.OptionParameters Is Nothing Then Return New String() {}
                Return Me.OptionParameters.Select(Function(pair) String.Format("{0}={1}", CType(pair.Key, VersionOption), pair.Value)).ToArray()
            End Get
        End Property

#End Region

#Region " Properties "

        ''' <summary>
        ''' Schema revision of the server database; features are gated on it (e.g. audit from 36).
        ''' </summary>
        <DataMember()> _
            Public Revision As Integer

        ''' <summary>
        ''' Version parts are separate numbers: 3.3.120 is carried as 3, 3 and 120.
        ''' </summary>
        <DataMember()> _
            Public MainVersion As Integer
        <DataMember()> _
            Public MinorVersion As Integer
        <DataMember()> _
            Public BuildNumber As Integer
        ''' <summary>
        ''' Pairs are (option number, value); keys are plain Integers, so a peer can send numbers
        ''' that have no VersionOption member.
        ''' </summary>
        <DataMember()> _
            Public OptionParameters() As KeyValuePair(Of Integer, Integer)
#End Region

    End Structure


End Namespace
