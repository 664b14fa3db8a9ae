' Leads folder for non-PE mode: it shows leads in LeadsGridEXView and builds its data provider
' with False, where LeadsFolderDevX uses True.
Imports WellaBex.BusinessLayer
''' <summary>
''' Non PE Version
''' </summary>
Public Class LeadsFolder
	Inherits LeadsFolderBase


	Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type

		Select Case viewType
			Case ContentViewType.GridView
                   Return GetType(LeadsGridEXView)
		End Select

		Return MyBase.GetTypeOfView(viewType)
	End Function


	Protected Overrides Function CreateDataProvider() As DataProvider
		Return New LeadsDataProvider(False)
	End Function
End Class
