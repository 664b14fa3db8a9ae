''' <summary>
''' Thrown when an object may not be deleted now (for example while it has unsaved changes).
''' </summary>
<Serializable()> _
Public Class DeleteNotAllowedException
	Inherits InvalidOperationException

	Private ReadOnly _objectTypeID As Guid

	Public Sub New(ByVal objectTypeID As Guid, ByVal message As String)
		MyBase.New(message)
		_objectTypeID = objectTypeID
	End Sub

	Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
		_objectTypeID = CType(info.GetValue("ObjectTypeID", GetType(Guid)), Guid)
	End Sub

	Public Overrides Sub GetObjectData(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
		MyBase.GetObjectData(info, context)
		info.AddValue("ObjectTypeID", _objectTypeID)
	End Sub

	''' <summary>
	''' The type of the object that could not be deleted.
	''' </summary>
	Public ReadOnly Property ObjectTypeID As Guid
		Get
			Return _objectTypeID
		End Get
	End Property
End Class
