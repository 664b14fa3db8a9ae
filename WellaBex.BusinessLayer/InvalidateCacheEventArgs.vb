''' <summary>
''' Carries the objects an invalidation concerns and the ObjectUpdateMode that applies to them, both
''' fixed at construction and exposed read-only.
''' </summary>
Public Class InvalidateCacheEventArgs
    Inherits EventArgs

    Private _objects() As Object
    Private _mode As ObjectUpdateMode
    Public Sub New(ByVal objects() As Object, ByVal mode As ObjectUpdateMode)
        _objects = objects
        _mode = mode
    End Sub
    Public ReadOnly Property Objects() As Object()
        Get
            Return _objects
        End Get
    End Property

    Public ReadOnly Property Mode() As ObjectUpdateMode
        Get
            Return _mode
        End Get
    End Property
End Class
