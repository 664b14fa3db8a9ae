''' <summary>
''' Holds one changeable status name and builds a fixed list of four statuses; ToString returns the
''' name, so formatting an instance shows it.
''' </summary>
Public Class Status
    Private _status As String
    Sub New(ByVal st As String)
        _status = st
    End Sub

    Public Property StatusName() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            _status = value
        End Set
    End Property

    ''' <summary>
    ''' Creates new instances on every call, so editing a returned entry never affects later calls.
    ''' </summary>
    Public Shared Function GetStatuses() As List(Of Status)
        Dim lst As New List(Of Status)
        lst.Add(New Status("Active"))
        lst.Add(New Status("Accepted"))
        lst.Add(New Status("Rejected"))
        lst.Add(New Status("Lost"))
        Return lst
    End Function
    Public Overrides Function ToString() As String
        Return _status
    End Function
End Class
