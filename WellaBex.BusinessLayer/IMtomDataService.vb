Imports System.ServiceModel

Namespace Global.WellaBex.Wcf.ServiceContracts
	''' <summary>
	''' The client data service at its MTOM-encoded endpoint (ClientDataService2Mtom).
	''' </summary>
	<ServiceContract(SessionMode:=SessionMode.Allowed)> _
	Public Interface IMtomDataService
		Inherits IClientDataService
	End Interface
End Namespace
