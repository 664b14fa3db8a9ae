''' <summary>
''' An error that is not to be logged to the database (logging it would fail the same way).
''' </summary>
<Serializable()> _
Public Class SuppressException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
