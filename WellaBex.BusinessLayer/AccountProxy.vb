' Resolves a document from a weakly held account reference. GetDocument looks the account up in
' GlobalCache and casts it to T. It returns Nothing when the proxy is default, the reference was
' collected, the cache gives Nothing, or the account isn't a T.
Imports WellaBex.CommonData

Public Structure AccountProxy(Of T As Class)
    Implements IHasDocument(Of T)

    Private _source As WeakReference


    Public Sub New(ByVal source As IAccountRefObject)
        _source = New WeakReference(source)
    End Sub

    Public Function GetDocument() As T Implements IHasDocument(Of T).GetDocument
        If _source IsNot Nothing Then
            Dim obj As IAccountRefObject = TryCast(_source.Target, IAccountRefObject)
            If obj IsNot Nothing Then
                Dim Account As Account = GlobalCache.Instance.FetchAccount(obj)
                If Account IsNot Nothing Then
                    Return TryCast(CObj(Account), T)
                End If
            End If
        End If
    End Function
End Structure
