' Wraps one feature assignment of an object as a CSLA child business object. A private
' TObjectFeature value holds the row data, and every property reads and writes through it.
' Instances are either made by Create, with a fresh ID and an owner id, or loaded from a reader by
' the public constructor. The DataPortal overrides then pass the whole object to the same tCore
' for insert, update and delete. The audit dates are kept beside tCore, filled only on fetch, and
' exposed through IHasAuditInfo.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data

Public Class ObjectFeature
    Inherits CslaBusinessBase(Of ObjectFeature)
    Implements IHasAuditInfo

    ''' <summary>
    ''' Holds all persisted columns of the feature row, including ID, ObjectID, FeatureID and the
    ''' two parent ids used by the properties below.
    ''' </summary>
    Private tCore As TObjectFeature

    Protected Overloads Overrides Sub DataPortal_Insert()
        tCore.Insert(Me)
    End Sub

    Protected Overloads Overrides Sub DataPortal_Update()
        ' A clean object skips the write entirely, so loading a row and saving it unchanged costs
        ' no database call.
        If Not IsDirty Then Return
        tCore.Update(Me)
    End Sub

    Protected Overloads Overrides Sub DataPortal_DeleteSelf()
        tCore.Delete(Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub

    ''' <summary>
    ''' The parentID argument goes into tCore.ObjectID, not into the ParentId property, which maps
    ''' to ObjectParamID; a new ID is generated here, so Id is set before the first insert.
    ''' </summary>
    Public Shared Function Create(parentID As Guid) As ObjectFeature
        Dim obj As New ObjectFeature
        obj.tCore.ObjectID = parentID
        obj.tCore.ID = Guid.NewGuid()
        Return obj
    End Function

    Private Sub New()
        MarkAsChild()
    End Sub

    Public Overrides ReadOnly Property Id As Guid
        Get
            Return tCore.ID
        End Get
    End Property

    ''' <summary>
    ''' Runs the private constructor first so the loaded item is marked as a child, then fills tCore
    ''' and the audit dates from the reader's current row.
    ''' </summary>
    Public Sub New(reader As SafeDataReader)
        Me.New()
        FetchObject(reader)
    End Sub

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

#Region "Metadata"

    Private Sub FetchObject(reader As SafeDataReader)
        tCore = Nothing
        tCore.Fetch(reader)
        ' Dates are kept as returned by GetDateTimeUtc, without the local-time conversion that
        ' OpportunityAttachment applies to its audit dates.
        _lastEditDate = reader.GetDateTimeUtc("LastEditDate")
        _creationDate = reader.GetDateTimeUtc("CreationDate")
    End Sub
#End Region

#Region "Properties"

    Public Property FeatureID() As Guid
        Get
            Return tCore.FeatureID
        End Get
        Set(value As Guid)
            ' Returning on an equal value keeps PropertyHasChanged from marking the object dirty,
            ' which would otherwise trigger a needless DataPortal_Update write.
            If tCore.FeatureID = value Then Return
            tCore.FeatureID = value
            PropertyHasChanged("FeatureID")
        End Set
    End Property

    ''' <summary>
    ''' Exposed as ParentId but backed by tCore.ObjectParamID; the collection copies its own
    ''' optional ParentId into this when assigning features.
    ''' </summary>
    Public Property ParentId() As Guid
        Get
            Return tCore.ObjectParamID
        End Get
        Set(value As Guid)
            If tCore.ObjectParamID = value Then Return
            tCore.ObjectParamID = value
            PropertyHasChanged("ParentId")
        End Set
    End Property

    ''' <summary>
    ''' Backed by tCore.FeatureParamID; it is set from the collection's ParentFieldId in
    ''' ObjectFeatures.Assign.
    ''' </summary>
    Public Property ParentFieldId() As Guid
        Get
            Return tCore.FeatureParamID
        End Get
        Set(value As Guid)
            If tCore.FeatureParamID = value Then Return
            tCore.FeatureParamID = value
            PropertyHasChanged("ParentFieldId")
        End Set
    End Property

#End Region

End Class
