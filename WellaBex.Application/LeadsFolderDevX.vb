' Leads folder for PE mode: it shows leads in LeadsDevXGridView and builds its data provider with
' True, where LeadsFolder uses False.
Imports WellaBex.BusinessLayer
''' <summary>
''' PE Version
''' </summary>
Public Class LeadsFolderDevX
	Inherits LeadsFolderBase


	Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type

		Select Case viewType
			Case ContentViewType.GridView
                   Return GetType(LeadsDevXGridView)
		End Select

		Return MyBase.GetTypeOfView(viewType)
	End Function


	Protected Overrides Function CreateDataProvider() As DataProvider
		Return New LeadsDataProvider(True)
	End Function
End Class
