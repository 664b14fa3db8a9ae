''' <summary>
''' Timeout exception type for sync operations that adds no members of its own: each constructor
''' passes its arguments to the matching TimeoutException constructor, including the serialization
''' one.
''' </summary>
Public Class ClaritySyncTimeoutException
	Inherits TimeoutException

	#Region " Constructors "
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal msg As String)
		MyBase.New(msg)
	End Sub

	Public Sub New(ByVal msg As String, ByVal innerException As Exception)
		MyBase.New(msg, innerException)
	End Sub

	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
	#End Region

End Class
