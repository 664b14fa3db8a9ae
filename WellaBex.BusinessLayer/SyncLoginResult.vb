Imports WellaBex.Wcf.ServiceContracts

Public Structure SyncLoginResult 'don't make it ValueContainer - will not work over WCF
	''' <summary>
	''' All three fields travel together; keep them as plain public fields.
	''' </summary>
	Public Dbuid As ServerDbInfo
	Public Version As Integer
	Public LoginResult As LoginResult
End Structure
