' Contacts folder for non-PE mode: it shows the contacts grid through ContactsUnboundGridEXView
' and builds its data provider with False, where ContactsFolderDevX uses True.
Imports WellaBex.BusinessLayer
''' <summary>
''' Non PE version
''' </summary>
Public Class ContactsFolder
	Inherits ContactsFolderBase


	Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As Type
		Select Case viewType
			Case ContentViewType.GridView

				Return GetType(ContactsUnboundGridEXView)
		End Select

		Return MyBase.GetTypeOfView(viewType)
	End Function

	Protected Overrides Function CreateDataProvider() As DataProvider
		Return New ContactsDataProvider(False)
	End Function
End Class
