Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' Info about upload queue
    ''' </summary>
    ''' <remarks></remarks>
    <DataContract()> _
    Public Structure UploadQueueInfo
#Region "Fields"

        ''' <summary>
        ''' Id of user account
        ''' </summary>
        ''' <remarks></remarks>
        <DataMember()> _
        Public UserId As Guid

        ''' <summary>
        ''' Id of database where queue is located
        ''' </summary>
        ''' <remarks></remarks>
        <DataMember()> _
        Public DbKeyId As Guid

        ''' <summary>
        ''' Last time server tried to upload queue
        ''' </summary>
        ''' <remarks></remarks>
        <DataMember()> _
        Public LastAttempt As Date?

        <DataMember()> _
        Public LastError As String

        ''' <summary>
        ''' Work done is Total minus Remaining: 100 total and 40 remaining means 60 records handled.
        ''' </summary>
        <DataMember()> _
        Public TotalRecords As Integer

        <DataMember()> _
        Public RecordsRemaining As Integer

        <DataMember()> _
        Public TotalBytes As Long

        ''' <summary>
        ''' Bytes are Long, unlike record counts: 250 of 1000 bytes remaining means 75 percent done.
        ''' </summary>
        <DataMember()> _
        Public BytesRemaining As Long

#End Region


    End Structure
End Namespace
