' Contacts folder for PE mode: it shows the contacts grid through ContactsDevXGridView and builds
' its data provider with True, where ContactsFolder uses False.
Imports WellaBex.BusinessLayer
''' <summary>
''' PE version
''' </summary>
Public Class ContactsFolderDevX
	Inherits ContactsFolderBase


	Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
		Select Case viewType
			Case ContentViewType.GridView

				Return GetType(ContactsDevXGridView)
		End Select

		Return MyBase.GetTypeOfView(viewType)
	End Function

	Protected Overrides Function CreateDataProvider() As DataProvider
		Return New ContactsDataProvider(True)
	End Function
End Class
