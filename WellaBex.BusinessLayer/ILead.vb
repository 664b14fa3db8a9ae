''' <summary>
''' A lead, as the lead list rows and the lead business object both show it.
''' </summary>
Public Interface ILead
	Inherits ILeadObject, IHasLeadSource
	ReadOnly Property LastEditDate As Date
	ReadOnly Property TaskContainer As IContactTasksContainer
	ReadOnly Property ReflectedDetailDatas As CommonData.IDescriptors
	Property ContactName As ContactName
End Interface
