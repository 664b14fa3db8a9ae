''' <summary>
''' Reads an IDataRecord through ISafeDataRecord: NULL columns give String.Empty, Guid.Empty or
''' False.
''' </summary>
Public Class SafeDataRecord
	Implements ISafeDataRecord

	Private ReadOnly _record As IDataRecord

	Public Sub New(ByVal record As IDataRecord)
		If record Is Nothing Then Throw New ArgumentNullException("record")
		_record = record
	End Sub

	Public Function GetString(ByVal name As String) As String Implements ISafeDataRecord.GetString
		Dim i As Integer = _record.GetOrdinal(name)
		If _record.IsDBNull(i) Then Return String.Empty
		Return _record.GetString(i)
	End Function

	Public Function GetGuid(ByVal name As String) As Guid Implements ISafeDataRecord.GetGuid
		Dim i As Integer = _record.GetOrdinal(name)
		If _record.IsDBNull(i) Then Return Guid.Empty
		Return _record.GetGuid(i)
	End Function

	Public Function GetBoolean(ByVal name As String) As Boolean Implements ISafeDataRecord.GetBoolean
		Dim i As Integer = _record.GetOrdinal(name)
		If _record.IsDBNull(i) Then Return False
		Return _record.GetBoolean(i)
	End Function
End Class
