Public Interface IAsyncOpHost

  ''' <summary>
  ''' report partial results to a UI thread AND indicate progress
  ''' this method can also serve aggregate results from
  ''' internal calls: the child loop could then report its sub-results
  ''' </summary>
  ''' <param name="results">an opaque obhects that contains the async op results</param>
  ''' <remarks>
  ''' If the server wants to interrupt the loop, it must consider
  ''' the internal state consistent as of the returning the method.
  ''' </remarks>
  Sub ReportPartialResults(percent As Integer, results As Object)

  ''' <summary>
  ''' Polled by the loop. True asks it to stop, and the state must be consistent when
  ''' ReportPartialResults returns.
  ''' </summary>
  Function IsNeedToCancelBatch() As Boolean

  ReadOnly Property ReportThreshold As DateTime

End Interface
