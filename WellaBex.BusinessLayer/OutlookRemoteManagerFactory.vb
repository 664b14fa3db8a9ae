' Implements the Outlook worker factory by delegating to a single OutlookRemoteManager, which is
' created on the first request for a worker and reused for later ones. Dispose releases that
' manager only if it was created.
Imports System.ComponentModel.Composition
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
Imports System.ServiceModel
Imports WellaBex.CommonData.MetaData

<DefaultServiceAttribute(GetType(IOutlookWorkerFactory), False)> _
Public Class OutlookRemoteManagerFactory
	Implements IOutlookWorkerFactory

	Private _manager As IOutlookWorkerFactory

	''' <summary>
	''' Lazy creation means no remote manager exists until a worker is first requested.
	''' </summary>
	Private Function EnsureManager() As IOutlookWorkerFactory
		If _manager Is Nothing Then _manager = New OutlookRemoteManager()
		Return _manager
	End Function

	Public Function OutlookWorker() As IOutlookWorkerSimplex Implements IOutlookWorkerFactory.OutlookWorker
		Return EnsureManager.OutlookWorker
	End Function

	Public Function SendItemWorker() As ISendItemWorkerSimplex Implements IOutlookWorkerFactory.SendItemWorker
		Return EnsureManager.SendItemWorker
	End Function

	Private disposedValue As Boolean

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' disposedValue makes repeated Dispose calls release the manager only once.
		If Not Me.disposedValue Then
			If disposing Then
				If _manager IsNot Nothing Then _manager.Dispose()
			End If
		End If
		Me.disposedValue = True
	End Sub

#Region " IDisposable "
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put clean up code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub


#End Region


End Class
