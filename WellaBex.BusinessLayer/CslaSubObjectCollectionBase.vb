Imports System.ComponentModel
Imports Csla.Core
Imports Csla.Data
Imports WellaBex.DataLayer

'THIS IS THE "VB Collection to replace Csla Lists"
<Serializable()> _
Public MustInherit Class CslaSubObjectCollectionBase(Of T As CslaSubObjectCollectionBase(Of T, C), C As {Class, IEditableBusinessObject, IClaritySaveable})
    Inherits CslaBusinessCollectionBase(Of T, C)
    ''' <summary>
    ''' Id of the owning parent, passed to new children through CriteriaWithParent.
    ''' </summary>
    Private _parentID As Guid

    Protected MustOverride Function FetchObject(ByVal dr As SafeDataReader, ByVal fillRecords As FillRecordParameters) As C

    ''' <summary>
    ''' The collection is not ready to save until the parent is known to be stored.
    ''' </summary>
    Private _parentIsOld As Boolean

    ''' <summary>
    ''' Chains to the parameterless constructor so the collection is always marked as a child
    ''' before Init.
    ''' </summary>
    Protected Friend Sub New(ByVal parentID As Guid, ByVal parentIsOld As Boolean)
        MyClass.New()
        Init(parentID, parentIsOld, Nothing)
    End Sub

    Protected Sub New(ByVal parentID As Guid, ByVal parentIsOld As Boolean, ByVal list As IEnumerable(Of C))
        MyClass.New()
        Init(parentID, parentIsOld, list)
    End Sub

    Public ReadOnly Property ParentID() As Guid
        Get
            Return _parentID
        End Get
    End Property

    Public Sub New()
        ' require use of factory method
        'MarkAsChild() seems redundant, but excluding this create the following error:
        'Unable to load form Type Object of type WellaBex.BusinessLayer.ActiveSensors into a CSLA DataPortalHost. 
        'The type WellaBex.BusinessLayer.ActiveSensors does not have a dynamic member defined
        Me.MarkAsChild()
    End Sub

    Public Sub Init(ByVal parentID As Guid, ByVal parentIsOld As Boolean)
        Init(parentID, parentIsOld, Nothing)
    End Sub

    ''' <summary>
    ''' The parent must also implement IHasId, or the cast fails. A new parent starts the
    ''' collection as not ready to save.
    ''' </summary>
    Protected Sub New(ByVal parentObj As ITrackStatus)
        MyClass.New(DirectCast(parentObj, IHasId).Id, Not parentObj.IsNew)
    End Sub

    Public Sub Fetch(ByVal source As IEnumerable(Of C))
        For Each item As C In source
            Add(item)
        Next
    End Sub


    ''' <summary>
    ''' FetchObject may return Nothing to skip a row. Skipped rows do not count toward
    ''' TopOneOnly, which stops after the first item added.
    ''' </summary>
    Public Sub Fetch(ByVal dr As SafeDataReader, ByVal fillRecords As FillRecordParameters)
        StartFetch()
        While dr.Read
            Dim item = FetchObject(dr, fillRecords)
            If item IsNot Nothing Then
                Add(item)
                If fillRecords.TopOneOnly Then Exit While
            End If
        End While
        EndFetch()
    End Sub

    ''' <summary>
    ''' Sets the parent first, then imports the items.
    ''' </summary>
    Public Sub Init(ByVal parentID As Guid, ByVal parentIsOld As Boolean, ByVal list As IEnumerable(Of C))
        _parentID = parentID
        _parentIsOld = parentIsOld
        Init(list)
    End Sub

    Public Sub Init(ByVal list As IEnumerable(Of C))
        Import(list, False)
    End Sub

#Region "Data Access"
    'This is for the parent management
    Public Overrides Function Save() As T
        Dim r As T

        ' After a save the parent counts as stored, so later saves are allowed.
        r = MyBase.Save()

        'If this is resaved... It should work as expected
        OnSaved()

        Return r
    End Function

#End Region

#Region "Is Saveable"

    Protected Overrides Sub OnSaved()
        _parentIsOld = True
    End Sub

    Public Overrides ReadOnly Property IsReadyToSave() As Boolean
        Get
            Return _parentIsOld
        End Get
    End Property

#End Region

#Region " DataPortal "
    ''' <summary>
    ''' Every new child is created with this collection's parent id.
    ''' </summary>
    Protected Overrides Function DataPortalCreate() As C
        Dim criteria As New CriteriaWithParent(ParentID)
        Return Csla.DataPortal.Create(Of C)(criteria)
    End Function

#End Region
End Class
