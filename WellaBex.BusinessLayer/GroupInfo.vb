' Read-only view of a group that holds only its id, name and description, with no audit dates.
' GroupList builds one per row through the Friend reader constructor, and GetGroupInfo fetches a
' single one by id through the DataPortal; both paths share FetchObject.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data

Imports WellaBex.DataLayer
Imports System.ComponentModel

<Serializable()> _
Public Class GroupInfo
    Inherits ReadOnlyBase(Of GroupInfo)
    Implements IHasId

#Region " Business Methods "

    Private _groupId As Guid = Guid.Empty
    <DataObjectField(True, True)> _
    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _groupId
        End Get
    End Property

    Private _name As String = String.Empty
    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Private _description As String = String.Empty
    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _groupId
    End Function

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' Prevent direct creation
    End Sub

    ''' <summary>
    ''' Expects the reader to be positioned on a row already, because it does not call Read itself.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' An empty id is rejected with ArgumentException before any data access.
    ''' </summary>
    Friend Shared Function GetGroupInfo(ByVal groupId As Guid) As GroupInfo
        If groupId.Equals(Guid.Empty) Then
            Throw New ArgumentException("groupId")
        End If
        Return DataPortal.Fetch(Of GroupInfo)(New Criteria(groupId))
    End Function

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria
        Public GroupId As Guid
        Public Sub New(ByVal groupId As Guid)
            Me.GroupId = groupId
        End Sub
    End Class
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As SafeDataReader = New SafeExclusiveDataReader(TGroups.SelectOne(criteria.GroupId))
            ' Advances to the row for the requested id; only the three columns that FetchObject
            ' reads are used.
            reader.Read()
            FetchObject(reader)
        End Using
    End Sub

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _groupId = dr.GetGuid("GroupId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
    End Sub


#End Region

End Class
