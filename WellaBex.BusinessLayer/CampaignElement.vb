' Wraps one campaign element record (a campaign link, optional lead and contact IDs, an email and
' an optional contacted date) as an editable CSLA business object whose values are held in
' innerObj. The shared factories go through the DataPortal. Create marks a new child and presets
' the campaign ID when a parent is given, Fetch loads one row by ID, and Delete removes one row by
' ID. Rows read by a list come in through the Friend reader constructor, which marks the object as
' a child and as old. A parent list saves children through Insert or Update, which first copy the
' owning campaign's ID and then write the record.
Imports System
Imports Csla
Imports Csla.Serialization
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.DataLayer.DatabaseExtensions
Imports WellaBex.DataLayer.DbConstants
Imports System.Security.Permissions
Imports System.ComponentModel
Imports WellaBex.CommonData

''' <summary>
''' Represents a campaign element object
''' </summary>
<Serializable()> _
Partial Public Class CampaignElement
    Inherits CslaBusinessBase(Of CampaignElement)
    Implements ICampaignSubObject
    Implements ISubObject
    Implements IHasAuditInfo

    Public Overrides ReadOnly Property ID() As Guid
        Get
            Return innerObj.CampaignElementID
        End Get
    End Property

    Public Property CampaignID() As Guid Implements ICampaignSubObject.CampaignID
        Get
            Return innerObj.CampaignID
        End Get
        Set(ByVal value As Guid)
            If innerObj.CampaignID <> value Then
                innerObj.CampaignID = value
                PropertyHasChanged("CampaignID")
            End If
        End Set
    End Property

    Public Property LeadID() As Guid
        Get
            ' A null lead ID is returned as Guid.Empty.
            Return innerObj.LeadID.GetValueOrDefault(Nothing)
        End Get
        Set(ByVal value As Guid)
            ' The comparison is nullable, so a null stored value differs from any assigned Guid,
            ' including Guid.Empty; assigning always stores a non-null value.
            If Not Nullable.Equals(innerObj.LeadID, CType(value, Guid?)) Then
                innerObj.LeadID = value
                PropertyHasChanged("LeadID")
            End If
        End Set
    End Property

    Public Property ContactID() As Guid
        Get
            ' A null contact ID is returned as Guid.Empty.
            Return innerObj.ContactID.GetValueOrDefault(Nothing)
        End Get
        Set(ByVal value As Guid)
            If Not Nullable.Equals(innerObj.ContactID, CType(value, Guid?)) Then
                innerObj.ContactID = value
                PropertyHasChanged("ContactID")
            End If
        End Set
    End Property

    Public Property Email() As String
        Get
            Return innerObj.Email
        End Get
        Set(ByVal value As String)
            ' Nothing is turned into an empty string, so setting Nothing on an already empty email
            ' raises no change.
            If value Is Nothing Then value = ""
            If innerObj.Email <> value Then
                innerObj.Email = value
                PropertyHasChanged("Email")
            End If
        End Set
    End Property

    Public Property Contacted() As Nullable(Of Date)
        Get
            Return innerObj.Contacted
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Nullable.Equals treats two nulls as equal and a null and a date as different, so
            ' only a real change marks the object dirty.
            If Not Nullable.Equals(innerObj.Contacted, value) Then
                innerObj.Contacted = value
                PropertyHasChanged("Contacted")
            End If
        End Set
    End Property

    Public Shared Function NewCampaignElement() As CampaignElement
        Return DataPortal.Create(Of CampaignElement)(Nothing)
    End Function

    Public Shared Function NewCampaignElement(ByVal parentID As Guid) As CampaignElement
        ' An empty parent ID is rejected before any portal call; to create an element with no
        ' campaign, use the parameterless overload.
        If parentID.Equals(Guid.Empty) Then Throw New ArgumentException("parentID")
        Dim objc As RootCriteria = New RootCriteria(parentID)
        Return DataPortal.Create(Of CampaignElement)(objc)
    End Function

    Friend Shared Function GetCampaignElement(ByVal reader As SafeDataReader) As CampaignElement
        ' The reader must already be on a row; no portal call is made.
        Return New CampaignElement(reader)
    End Function

    Public Shared Function GetCampaignElement(ByVal CampaignElementId As Guid) As CampaignElement
        Dim objc As Criteria = New Criteria(CampaignElementId)
        Return DataPortal.Fetch(Of CampaignElement)(objc)
    End Function

    Public Shared Sub DeleteCampaignElement(ByVal CampaignElementId As Guid)
        Dim objc As Criteria = New Criteria(CampaignElementId)
        DataPortal.Delete(objc)
    End Sub

    Private Sub New()
        ' Prevent direct creation.
    End Sub

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    ''' <summary>
    ''' Creation date and time.
    ''' </summary>
    Public ReadOnly Property CreationDate() As DateTime _
            Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' Date and time of last modification.
    ''' </summary>
    Public ReadOnly Property LastEditDate() As DateTime _
            Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        innerObj.CampaignElementID = dr.GetGuid("CampaignElementID")
        innerObj.CampaignID = dr.GetGuid("CampaignID")
        innerObj.LeadID = dr.GetGuid("LeadID")
        innerObj.ContactID = dr.GetGuid("ContactID")
        innerObj.Email = dr.GetString("Email")
        Dim tmpDate As DateTime? = Nothing
        ' A DB null Contacted maps to a null date rather than to a default date.
        If dr.IsDBNull("Contacted") Then innerObj.Contacted = tmpDate Else innerObj.Contacted = dr.GetDateTime("Contacted")
        ' Audit dates are read as UTC into local fields, outside innerObj, and are exposed only
        ' through the read-only properties.
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marking the object old means a later save updates the row rather than inserting it.
        MarkOld(True)
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' If no row matches the ID, the object stays as constructed and no rules are checked.
        Using dr = New SafeExclusiveDataReader(TCampaignElement.SelectOne(criteria.ID))
            If dr.Read Then
                FetchObject(dr)
                ' Rules run after the load, so the broken-rule state reflects the fetched values.
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Serializable so it can cross the data portal to the Fetch and Delete handlers.
    ''' </summary>
    <Serializable()> _
    Protected Structure Criteria
        Sub New(ByVal CampaignElementId As Guid)
            ID = CampaignElementId
        End Sub
        Public ID As Guid
    End Structure

    ''' <summary>
    ''' RunLocal keeps creation on the client; this Object overload also receives the Nothing passed
    ''' by the parameterless factory.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        MarkAsChild()
    End Sub

    Protected Structure RootCriteria
        Sub New(ByVal DocumentId As Guid)
            ParentID = DocumentId
        End Sub
        Public ParentID As Guid
    End Structure

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        ' The parent's ID is copied in at creation, so the element already points at its campaign.
        innerObj.CampaignID = criteria.ParentID
        MarkAsChild()
    End Sub

    Friend Sub New(ByVal reader As SafeDataReader)
        ' The object is marked as a child before loading, so it is saved through its parent list
        ' and not on its own.
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        innerObj.Insert(Me)
    End Sub

    Friend Sub Insert(ByVal Document As ICampaign)
        ' The campaign ID comes from the parent being saved, so a new child created without one
        ' still gets the right link.
        innerObj.CampaignID = Document.CampaignID
        SaveObject()
    End Sub

    Protected Overrides Sub DataPortal_Update()
        innerObj.Update(Me)
    End Sub

    Friend Overloads Sub Update(ByVal Document As ICampaign)
        ' The ID is taken from Document.Id before writing; the MarkOld that follows clears the new
        ' and dirty state, so the next parent save skips this child unless it is edited again.
        innerObj.CampaignID = Document.Id
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deleting itself reuses the criteria delete with the object's own ID.
        Me.DataPortal_Delete(New Criteria(Me.ID))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        TCampaignElement.Delete(criteria.ID, Settings.DelArgs(ObjectTypeID.CampaignElementId))
    End Sub

    Friend Sub MarkChild()
        ' Lets lists in this assembly mark items made by the public factory as children.
        MarkAsChild()
    End Sub


#Region " ISubObject "
    Private ReadOnly Property SourceObjectID() As System.Guid Implements ISubObject.SourceObjectID
        Get
            ' As an ISubObject, the source is the owning campaign, and its type is always
            ' ObjectTypeID.CampaignID.
            Return CampaignID
        End Get
    End Property

    Private ReadOnly Property SourceObjectTypeID() As ObjectTypeID Implements ISubObject.SourceObjectTypeID
        Get
            Return ObjectTypeID.CampaignID
        End Get
    End Property
#End Region

End Class
