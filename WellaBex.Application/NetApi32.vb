Imports System.Runtime.InteropServices

''' <summary>
''' Lists the computers of the local network that announce a given server role (NetServerEnum of
''' netapi32.dll), e.g. the SQL Servers offered in the connection dialog.
''' </summary>
Friend NotInheritable Class NetApi32

    Private Sub New()
    End Sub

    ''' <summary>Server roles of SERVER_INFO_101.sv101_type.</summary>
    <Flags()>
    Public Enum SV_101_TYPES As UInteger
        SV_TYPE_WORKSTATION = &H1UI
        SV_TYPE_SERVER = &H2UI
        SV_TYPE_SQLSERVER = &H4UI
        SV_TYPE_DOMAIN_CTRL = &H8UI
        SV_TYPE_DOMAIN_BAKCTRL = &H10UI
        SV_TYPE_TIME_SOURCE = &H20UI
        SV_TYPE_AFP = &H40UI
        SV_TYPE_NOVELL = &H80UI
        SV_TYPE_DOMAIN_MEMBER = &H100UI
        SV_TYPE_PRINTQ_SERVER = &H200UI
        SV_TYPE_DIALIN_SERVER = &H400UI
        SV_TYPE_XENIX_SERVER = &H800UI
        SV_TYPE_NT = &H1000UI
        SV_TYPE_WFW = &H2000UI
        SV_TYPE_SERVER_NT = &H8000UI
        SV_TYPE_ALL = &HFFFFFFFFUI
    End Enum

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SERVER_INFO_101
        Public sv101_platform_id As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public sv101_name As String
        Public sv101_version_major As Integer
        Public sv101_version_minor As Integer
        Public sv101_type As UInteger
        <MarshalAs(UnmanagedType.LPWStr)> Public sv101_comment As String
    End Structure

    Private Const MAX_PREFERRED_LENGTH As Integer = -1
    Private Const NERR_Success As Integer = 0
    Private Const ERROR_MORE_DATA As Integer = 234

    <DllImport("netapi32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function NetServerEnum(ByVal serverName As String, ByVal level As Integer, ByRef bufPtr As IntPtr,
                                          ByVal prefMaxLen As Integer, ByRef entriesRead As Integer, ByRef totalEntries As Integer,
                                          ByVal serverType As UInteger, ByVal domain As String, ByRef resumeHandle As Integer) As Integer
    End Function

    <DllImport("netapi32.dll")>
    Private Shared Function NetApiBufferFree(ByVal buffer As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Names of the network's computers with the given role, sorted. Throws Win32Exception when
    ''' the network cannot be asked.
    ''' </summary>
    Public Shared Function GetServerList(ByVal serverType As SV_101_TYPES) As String()
        Dim buffer As IntPtr = IntPtr.Zero
        Dim entriesRead, totalEntries, resumeHandle As Integer
        Dim result As Integer = NetServerEnum(Nothing, 101, buffer, MAX_PREFERRED_LENGTH, entriesRead, totalEntries,
                                              CUInt(serverType), Nothing, resumeHandle)
        Try
            If result <> NERR_Success AndAlso result <> ERROR_MORE_DATA Then
                Throw New System.ComponentModel.Win32Exception(result)
            End If
            Dim names As New List(Of String)
            Dim size As Integer = Marshal.SizeOf(GetType(SERVER_INFO_101))
            For i As Integer = 0 To entriesRead - 1
                Dim info As SERVER_INFO_101 = CType(Marshal.PtrToStructure(New IntPtr(buffer.ToInt64() + i * size), GetType(SERVER_INFO_101)), SERVER_INFO_101)
                names.Add(info.sv101_name)
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)
            Return names.ToArray()
        Finally
            If buffer <> IntPtr.Zero Then NetApiBufferFree(buffer)
        End Try
    End Function

End Class
