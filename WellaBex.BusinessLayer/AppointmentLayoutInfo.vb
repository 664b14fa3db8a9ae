' Holds an appointment's all-day flag and reminder settings, and converts them to and from XML.
' The Boolean and TimeSpan values are exposed to XmlSerializer as strings through the Xml*
' properties, so the serializer handles text while the rest of the code uses typed fields.
' ToString builds the XML by hand with the element names that GetAppInfo expects, so the output of
' one can be read by the other.
Imports System.IO
Imports System.Xml.Serialization
Imports WellaBex.DataLayer
Imports WellaBex.IntegrationServices
Imports WellaBex.CommonData
Imports WellaBex.DAL

<Serializable()> _
Public Class AppointmentLayoutInfo


    <XmlIgnore()> Public AllDayEvent As Boolean

    Private _remainder As New ReminderInfo

    <XmlElement("AllDayEvent")> Public Property XmlAllDayEvent() As String
        Get
            Return Me.AllDayEvent.ToString()
        End Get
        Set(ByVal value As String)
            ' Boolean.Parse accepts only "True" or "False" (case-insensitive, surrounding spaces
            ' allowed). Any other text throws, and inside GetAppInfo that produces a default
            ' object.
            Me.AllDayEvent = Boolean.Parse(value)
        End Set
    End Property

    Public Property Reminder() As ReminderInfo
        Get
            Return _remainder
        End Get
        Set(ByVal value As ReminderInfo)
            _remainder = value
        End Set
    End Property

    Public Overrides Function ToString() As String

        ' The placeholders are out of order: {0} is AllDayEvent and is written last, while {1} and
        ' {2} fill the reminder. The values are inserted without escaping. They come from Boolean
        ' and TimeSpan ToString, for example "True" and "00:15:00".
        Return String.Format("<?xml version=""1.0"" encoding=""utf-8""?><AppointmentLayoutInfo><Reminder><Enabled>{1}</Enabled><ReminderInterval>{2}</ReminderInterval></Reminder><AllDayEvent>{0}</AllDayEvent></AppointmentLayoutInfo>", Me.XmlAllDayEvent, _remainder.XmlEnabled, _remainder.XmlReminderInterval)

    End Function

    Public Shared Function GetAppInfo(ByVal str As String) As AppointmentLayoutInfo
        Try


            Dim serializer As New XmlSerializer(GetType(AppointmentLayoutInfo))
            ' A null, empty or malformed string, or a value that won't parse, makes Deserialize
            ' throw. The catch then returns a new instance with AllDayEvent False and a default
            ' ReminderInfo.
            Return CType(serializer.Deserialize(New StringReader(str)), AppointmentLayoutInfo)
        Catch
            Return New AppointmentLayoutInfo
        End Try
    End Function

End Class

<Serializable()> _
Public Class ReminderInfo

    <XmlIgnore()> Public Enabled As Boolean
    <XmlIgnore()> Public ReminderInterval As TimeSpan

    <XmlElement("Enabled")> Public Property XmlEnabled() As String
        Get
            Return Me.Enabled.ToString()
        End Get
        Set(ByVal value As String)
            Me.Enabled = Boolean.Parse(value)
        End Set
    End Property

    <XmlElement("ReminderInterval")> Public Property XmlReminderInterval() As String
        Get
            Return Me.ReminderInterval.ToString()
        End Get
        Set(ByVal value As String)
            ' TimeSpan.Parse reads the "[-][d.]hh:mm:ss" form that TimeSpan.ToString writes, so
            ' "00:15:00" comes back as fifteen minutes.
            Me.ReminderInterval = TimeSpan.Parse(value)
        End Set
    End Property

End Class
