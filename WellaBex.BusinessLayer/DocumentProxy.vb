''' <summary>
''' Hands out a document that is either held directly or fetched each time from a weakly referenced
''' IHasDocument source. When there is no source or it has been collected, GetDocument falls back to
''' the stored document, which is Nothing for source-built proxies.
''' </summary>
Public Structure DocumentProxy(Of T)
    Implements IHasDocument(Of T)

    Private _source As WeakReference
    Private _doc As T

    Public Sub New(ByVal source As IHasDocument(Of T))
        _source = New WeakReference(source)
        _doc = Nothing
    End Sub

    Public Sub New(ByVal doc As T)
        _source = Nothing
        _doc = doc
    End Sub

    Public Function GetDocument() As T Implements IHasDocument(Of T).GetDocument

        If _source IsNot Nothing Then
            Dim obj = TryCast(_source.Target, IHasDocument(Of T))
            If obj IsNot Nothing Then
                Return obj.GetDocument()
            End If
        End If
        Return _doc
    End Function
End Structure
