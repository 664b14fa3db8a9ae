''' <summary>
''' Describes the outcome of a data-management action: a failure carries a readable Reason and a
''' short Code, while success values set OK and leave both text fields as Nothing. Because OK
''' defaults to False, any value built from a reason alone reads as a failure.
''' </summary>
Public Structure ManageDataFailureReason

    Public Property Code As String
    Public Property Reason As String
    Public Property IsLoading As Boolean
    Public Property OK As Boolean

    ''' <summary>
    ''' Each read builds a fresh value, and the constructor takes the message first and the code
    ''' second.
    ''' </summary>
    Public Shared ReadOnly Property AccessDenied() As ManageDataFailureReason
        Get
            Return New ManageDataFailureReason("Access denied", "AccessDenied")
        End Get
    End Property
    Public Shared ReadOnly Property DeletionsUnsupported() As ManageDataFailureReason
        Get
            Return New ManageDataFailureReason("Deletions unsupported", "DeletionsUnsupported")
        End Get
    End Property
    Public Shared ReadOnly Property TooManySelected() As ManageDataFailureReason
        Get
            Return New ManageDataFailureReason("Too many items selected", "TooManySelected")
        End Get
    End Property
    Public Shared ReadOnly Property NoneSelected() As ManageDataFailureReason
        Get
            Return New ManageDataFailureReason("No items selected", "NoneSelected")
        End Get
    End Property
    ''' <summary>
    ''' The exception's Message becomes Reason and Code is "Exception"; ex must not be Nothing.
    ''' </summary>
    Public Shared Function CreateByException(ByVal ex As System.Exception) As ManageDataFailureReason
        Return New ManageDataFailureReason(ex.Message, "Exception")
    End Function

    ''' <summary>
    ''' Code stays Nothing and OK stays False.
    ''' </summary>
    Public Sub New(ByVal reason As String)
        Me.Reason = reason
    End Sub
    Public Sub New(ByVal reason As String, ByVal code As String)
        Me.Reason = reason
        Me.Code = code
    End Sub

    ''' <summary>
    ''' Sets both IsLoading and OK; Success differs only in leaving IsLoading False.
    ''' </summary>
    Public Shared ReadOnly Property LoadingOk() As ManageDataFailureReason
        Get
            Return New ManageDataFailureReason With {.IsLoading = True, .OK = True}
        End Get
    End Property
    Public Shared ReadOnly Property Success() As ManageDataFailureReason
        Get
            Return New ManageDataFailureReason With {.OK = True}
        End Get
    End Property
End Structure
