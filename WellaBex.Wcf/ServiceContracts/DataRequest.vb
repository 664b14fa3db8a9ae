Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization


Namespace ServiceContracts
    ''' <summary>
    ''' Only ObjectTypeName, ObjectTypeID and Keys are data members; KeyList is for local use and is
    ''' not sent.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Class DataRequest
        Private _ObjectTypeName As String
        Private _ObjectTypeID As Guid
        Private _keyList As New HashSet(Of Guid)

        <DataMember()>
        Public Property ObjectTypeName() As String
            Get
                Return Me._ObjectTypeName
            End Get
            Set(ByVal value As String)
                Me._ObjectTypeName = value
            End Set
        End Property


        <DataMember()>
        Public Property ObjectTypeID As Guid
            Get
                Return _ObjectTypeID
            End Get
            Set(value As Guid)
                _ObjectTypeID = value
            End Set
        End Property


        <DataMember>
        Public Overloads Property Keys() As Guid()
            Get
                ' An empty key set is exposed as Nothing, not as an empty array.
                If KeyList.Any Then Return KeyList.ToArray Else Return Nothing
            End Get
            Set(value As Guid())
                ' Nothing clears the current set in place, keeping references obtained from
                ' KeyList valid; an array replaces the set, drops duplicate keys and leaves older
                ' KeyList references detached.
                If value Is Nothing Then
                    KeyList.Clear()
                Else
                    _keyList = New HashSet(Of Guid)(value)
                End If
            End Set
        End Property
        Public ReadOnly Property KeyList() As HashSet(Of Guid)
            Get
                Return _keyList
            End Get
        End Property
    End Class
End Namespace
