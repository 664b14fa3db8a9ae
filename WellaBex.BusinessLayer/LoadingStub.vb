''' <summary>
''' Placeholder detail value that reports IsLoading as True only through IDetailData and displays as
''' "..."; Empty returns a new default instance on each call.
''' </summary>
Public Structure LoadingStub
    Implements WellaBex.IDetailData

    Private ReadOnly Property IsLoading As Boolean Implements IDetailData.IsLoading
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "..."
    End Function

    Public Shared ReadOnly Property Empty As LoadingStub
        Get
            Return New LoadingStub
        End Get
    End Property
End Structure
