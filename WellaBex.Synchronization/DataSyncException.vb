' Defines the exception raised when server data cannot be applied during synchronization. It can
' carry a plain-text dump of the offending server rows as technical data next to the user message.
' Create builds that dump with CreateFailedDataDescription and wraps the original exception.
Imports System.Text

<Serializable()> _
Public Class DataSyncException
	Inherits NotifyUserException
	Public Sub New(ByVal message As String)
		MyBase.New(message)
	End Sub
	Public Sub New(ByVal message As String, ByVal technicalData As String, ByVal ex As Exception)
		MyBase.New(message, technicalData, ex)
	End Sub
	Public Sub New(ByVal message As String, ByVal ex As Exception)
		MyBase.New(message, ex)
	End Sub
	Public Sub New()
	End Sub

	''' <summary>
	''' Protected deserialization constructor that goes with the Serializable attribute, so the
	''' exception can be rebuilt from serialized state.
	''' </summary>
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	''' <summary>
	''' Output is a pipe-and-tab grid: a header line such as "|Id&lt;tab&gt;|Name&lt;tab&gt;", then
	''' one line per row in the same column order.
	''' </summary>
	Public Shared Function CreateFailedDataDescription(ByVal serverChange As DataTable) As String
		If serverChange Is Nothing Then Throw New ArgumentNullException("serverChange")

		Dim sBuilder As New StringBuilder()
		Dim column As DataColumn
		For Each column In serverChange.Columns
			sBuilder.Append("|")
			sBuilder.Append(column.ColumnName)
			sBuilder.Append(vbTab)
		Next column
		sBuilder.AppendLine()

		Dim r As DataRow
		Dim val As Object

		For Each r In serverChange.Rows
			For Each column In serverChange.Columns
				' Deleted rows have no current version and throw if read with Default, so their
				' original values are read instead.
				val = r(column, If(r.RowState = DataRowState.Deleted, DataRowVersion.Original, DataRowVersion.Default))
				sBuilder.Append("|"c)
				If val Is Nothing OrElse IsDBNull(val) Then
					sBuilder.Append("(null)")
				Else
					sBuilder.Append(val)
				End If
				sBuilder.Append(vbTab)
			Next column
			sBuilder.AppendLine()
		Next r

		Return sBuilder.ToString()
	End Function

	''' <summary>
	''' The fixed user message goes to the base class, the row dump becomes technicalData, and value
	''' is kept as the inner exception.
	''' </summary>
	Friend Shared Function Create(ByVal value As Exception, ByVal serverChange As DataTable) As DataSyncException
		Dim technicalData As New StringBuilder("Failed data:")
		technicalData.AppendLine()
		technicalData.Append(CreateFailedDataDescription(serverChange))
		Return New DataSyncException("Unable to download data from the server." & Environment.NewLine & "Your changes have been uploaded, but full synchronization may be required to get changes from the server. Please retry the operation and should the problem persist, please re-create local database or contact us.", technicalData.ToString(), value)
	End Function
End Class
