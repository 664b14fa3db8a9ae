''' <summary>
''' What a task shows of the lead or contact it is about.
''' </summary>
Public Interface ILeadSubject
	ReadOnly Property Subject As String
	ReadOnly Property Phone As String
	ReadOnly Property Email As String
	ReadOnly Property Mobile As String
	ReadOnly Property CompanyName As String
End Interface
