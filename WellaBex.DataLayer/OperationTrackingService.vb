<DefaultService(GetType(IOperationTrackingService), True)> _
Public NotInheritable Class OperationTrackingService
    Implements IOperationTrackingService

    Private ReadOnly latest As New Dictionary(Of Object, Integer)
    Private seed As Integer

    Public Function StartUniqueOperation(ByVal args As Object) As Func(Of Boolean) Implements IOperationTrackingService.StartUniqueOperation
        If args Is Nothing Then Return Nothing
        Dim ticket As Integer
        SyncLock latest
            seed += 1
            ticket = seed
            latest(args) = ticket
        End SyncLock
        Return Function()
                   SyncLock latest
                       Dim current As Integer
                       Return latest.TryGetValue(args, current) AndAlso current = ticket
                   End SyncLock
               End Function
    End Function
End Class
