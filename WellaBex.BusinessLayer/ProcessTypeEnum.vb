''' <summary>
''' Kinds of process, numbered from 1: decision process, app process and close steps.
''' </summary>
Public Enum ProcessTypeEnum
	DecisionProcess = 1
	AppProcess = 2
	CloseSteps = 3
End Enum
