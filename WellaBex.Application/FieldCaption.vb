' Pairs a field key with an optional explicit caption; with no caption given, Caption looks up a
' localized name for the key among the common field names.
Imports WellaBex.Application.My.Resources

Public Structure FieldCaption

    Private _caption As String

    Private _key As String

    Public Sub New(ByVal key As String)
        Me.New(key, Nothing)
    End Sub

    Public Sub New(ByVal key As String, ByVal caption As String)
        _key = key
        _caption = caption
    End Sub

    Public ReadOnly Property Key() As String
        Get
            Return _key
        End Get
    End Property

    Public ReadOnly Property Caption() As String
        Get
            Return If(_caption Is Nothing, CommonFieldNames.Localize(Key), _caption)
        End Get
    End Property

End Structure
