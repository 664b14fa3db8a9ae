' Holds one nullable Guid result row from a LINQ to SQL query, mapping a UniqueIdentifier column
' onto the private _ID field.
#Region " Imports "


#End Region

Namespace Linq

#Region " ToGuidsResult Class "

    Public Class ToGuidsResult

        Private _ID As Guid?

        <System.Data.Linq.Mapping.Column(Storage:="_ID", DbType:="UniqueIdentifier")> _
        Public Property ID() As Guid?
            Get
                Return _ID
            End Get
            Set(ByVal value As Guid?)
                ' Equal values are ignored; Nullable equality treats two Nothing values as equal.
                If Not _ID.Equals(value) Then
                    _ID = value
                End If
            End Set
        End Property

    End Class

#End Region

End Namespace
