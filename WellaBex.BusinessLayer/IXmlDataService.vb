Imports System.ServiceModel

Namespace Global.WellaBex.Wcf.ServiceContracts
	''' <summary>
	''' The client data service at its text-XML endpoint (ClientDataService2Xml).
	''' </summary>
	<ServiceContract(SessionMode:=SessionMode.Allowed)> _
	Public Interface IXmlDataService
		Inherits IClientDataService
	End Interface
End Namespace
