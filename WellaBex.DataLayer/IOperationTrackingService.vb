''' <summary>
''' Tracks repeated requests for the same operation, so only the latest one runs.
''' </summary>
Public Interface IOperationTrackingService
    ''' <summary>
    ''' Registers a request for the operation named by args (compared with Equals). The result
    ''' says, when asked, whether this request is still the latest for args; Nothing when args is
    ''' Nothing.
    ''' </summary>
    Function StartUniqueOperation(ByVal args As Object) As Func(Of Boolean)
End Interface
