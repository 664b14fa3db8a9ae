Imports System.Globalization
Imports System.Security.Permissions
Imports System.Net.Security
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' The contract name OsInfo and the Name values on the members below set the wire names, so CLR
    ''' names may change but these strings must match the other side.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts", Name:="OsInfo")>
    Public Structure OSInfo

        <DataMember(Name:="OsVersion")>
        Public Property OSVersion As String
        <DataMember>
        Public Property NetVersion As String
        <DataMember>
        Public Property IntPtrSize As Integer
        <DataMember>
        Public Property ProcessorArchitecture As String
        <DataMember(Name:="ProcessorID")>
        Public Property ProcessorId As String
        <DataMember(Name:="NumOfProcessors")>
        Public Property NumberOfProcessors As String

        ''' <summary>
        ''' Formats every member in the current culture, including IntPtrSize as a number.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.CurrentCulture, "OS Version: {0}; .NET version {1}; IntPtr size {2}; Processor Architecture {3}; Processor ID {4}; NumOfProcessors {5}" _
            , OSVersion _
            , NetVersion _
            , IntPtrSize _
            , ProcessorArchitecture _
            , ProcessorId _
            , NumberOfProcessors _
               )
        End Function

        ''' <summary>
        ''' Takes a snapshot of the current process: IntPtrSize is 4 in a 32-bit process and 8 in a
        ''' 64-bit one, and the three environment-variable values are Nothing where those variables
        ''' are not set; NumberOfProcessors stays the variable's text.
        ''' </summary>
        Public Shared Function Create() As OSInfo
            Return New OSInfo With {
               .OSVersion = Environment.OSVersion.ToString(),
               .NetVersion = Environment.Version.ToString(),
               .IntPtrSize = Marshal.SizeOf(IntPtr.Zero),
               .ProcessorArchitecture = Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE"),
               .ProcessorId = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER"),
               .NumberOfProcessors = Environment.GetEnvironmentVariable("NUMBER_OF_PROCESSORS")
           }
        End Function


    End Structure
End Namespace
