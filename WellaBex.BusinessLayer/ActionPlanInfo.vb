' Holds one action plan as a read-only object, loaded either by id through the data portal or from
' the current row of a reader passed in by a list. FetchObject copies the ids, start date, contact
' and type names. The owner's UserInfo is not loaded at that point; it is looked up from
' GlobalCache the first time OwnerUser or Owner is read. Owner turns that user into a display name
' and falls back to an empty string.
#Region " Imports "

Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex
Imports WellaBex.DataLayer

#End Region

''' <summary>
''' ReadOnly class representing a single Action Plan object
''' </summary>
<Serializable()> _
Public Class ActionPlanInfo
    Inherits ReadOnlyBase(Of ActionPlanInfo)
    Implements IContactRefObject
    Implements IHasId
#Region " Member Variables "

    Private _actionPlanId As Guid
    Private _actionPlanTypeId As Guid
    Private _contactId As Guid
    ''' <summary>
    ''' Kept as SmartDate so an empty database value can be read; StartDate exposes only its Date.
    ''' </summary>
    Private _startDate As SmartDate
    Private _actionPlanType As String
    Private _contact As String
    Private _ownerId As Guid
    ''' <summary>
    ''' Nothing until OwnerUser resolves it; an instance whose owner id is empty never tries.
    ''' </summary>
    Private _ownerUserInfo As UserInfo


#End Region

#Region " Public Properties and Methods "

    <ComponentModel.DataObjectField(True, True)>
    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _actionPlanId
        End Get
    End Property

    Public ReadOnly Property Contact() As String
        Get
            Return _contact
        End Get
    End Property

    Public ReadOnly Property ActionPlanType() As String
        Get
            Return _actionPlanType
        End Get
    End Property


    Public ReadOnly Property StartDate() As Date
        Get
            Return _startDate.Date
        End Get
    End Property

    ''' <summary>
    ''' The True flag makes any use of this property a compile error, not just a warning.
    ''' </summary>
    <Obsolete("Use StartDate instead", True)> _
    Public ReadOnly Property StartDateString() As Date
        Get
            Return StartDate
        End Get
    End Property

    Public ReadOnly Property ContactId() As Guid Implements WellaBex.CommonData.IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property

    Public ReadOnly Property OwnerId() As System.Guid
        Get
            Return _ownerId
        End Get
    End Property

    Public ReadOnly Property OwnerUser() As UserInfo
        Get
            ' The lookup runs only while nothing is cached and an owner id exists.
            If _ownerUserInfo Is Nothing And _ownerId <> Guid.Empty Then
                Try
                    ' Any exception from the cache is swallowed, leaving the field Nothing, so the
                    ' next read tries again.
                    _ownerUserInfo = GlobalCache.Instance.GetUserInfo(Me._ownerId)
                Catch
                End Try
            End If

            Return _ownerUserInfo
        End Get
    End Property

    Public ReadOnly Property Owner() As String
        Get
            If OwnerUser Is Nothing Then
                ' Both a missing owner id and a failed lookup give an empty name.
                Return ""
            Else
                Return OwnerUser.FullName
            End If
        End Get
    End Property

#End Region

#Region " Csla Framework Methods "

    ''' <summary>
    ''' Returns the Id of the current object.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _actionPlanId
    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Create an instance by loading data from the database.
    ''' </summary>
    Public Shared Function GetActionPlanInfo(ByVal actionPlanId As Guid) As ActionPlanInfo

        ' Guid.Empty is refused before any database access.
        If actionPlanId.Equals(Guid.Empty) Then _
            Throw New ArgumentException("actionPlanId")
        Return DataPortal.Fetch(Of ActionPlanInfo)(New Criteria(actionPlanId))

    End Function

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TActionPlans.SelectOne(criteria.ActionPlanId))
            dr.Read()
            Me.FetchObject(dr)
        End Using

    End Sub

#End Region

#Region " Data Access "

    Private Sub New()
    End Sub

    ''' <summary>
    ''' One action plan of a list, read from the row the reader is on.
    ''' </summary>
    Friend Sub New(ByVal dr As SafeDataReader)
        ' The caller must already have called Read on the reader; this constructor only copies the
        ' current row.
        FetchObject(dr)
    End Sub

    Private Overloads Sub FetchObject(ByVal dr As SafeDataReader)

        _actionPlanId = dr.GetGuid("ActionPlanId")
        _actionPlanTypeId = dr.GetGuid("ActionPlanTypeId")
        ' EmptyIsMin of the field's current value is passed as the flag for how an empty column is
        ' treated.
        _startDate = dr.GetSmartDate("StartDate", _startDate.EmptyIsMin)
        _contactId = dr.GetGuid("ContactId")
        _ownerId = dr.GetGuid("OwnerId")
        _contact = dr.GetString("Contact")
        _actionPlanType = dr.GetString("ActionPlanType")

    End Sub
#End Region


#Region " Nested Classes "

    <Serializable()> _
    Private Class Criteria

        Public ActionPlanId As Guid

        Public Sub New(ByVal actionPlanId As Guid)
            Me.ActionPlanId = actionPlanId
        End Sub

    End Class

#End Region


End Class
