' Holds the ObjectFeature children that belong to one source object and can narrow them to an
' optional parent id and parent field id. SourceObjectID is set by the public constructor and,
' with ParentId and ParentFieldId, drives both FetchFromDatabase and Assign. Assign adds a feature
' only when its FeatureID is not present yet, and FeatursArray reads the ids back. The shared
' Update bypasses the collection and rewrites the stored features straight from a hierarchical
' multi-select value string.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla.Data

<Serializable()> _
Public Class ObjectFeatures
    Inherits CslaBusinessCollectionBase(Of ObjectFeatures, ObjectFeature)

    ''' <summary>
    ''' Replaces the contents with the rows matching SourceObjectID and the optional parent filters.
    ''' Items are added to the inner Items list, which bypasses the collection's own Add override
    ''' path, unlike Fetch below.
    ''' </summary>
    Public Sub FetchFromDatabase()
        Clear()
        Using dr As New SafeExclusiveDataReader(TObjectFeature.SelectByID(Nothing, SourceObjectID, Nothing, ParentId, ParentFieldId))
            While dr.Read()
                Dim item As New ObjectFeature(dr)
                Items.Add(item)
            End While
        End Using
    End Sub

    Public Property ParentId As Guid?
    Public Property ParentFieldId As Guid?

    Public Shared Sub Update(Of T As {ILegacyDetailData, ICustomFieldRef, IObjectRef})(obj As T)
        ' Only hierarchical multi-select fields store features; for any other field type the call
        ' does nothing.
        If obj.FieldType = "HierarchicalMultiSelect" Then
            Dim data() As Guid = Nothing
            If Not String.IsNullOrEmpty(obj.Data) Then
                Dim tmp As New HashSet(Of Guid)
                ' Tokens are split on commas or semicolons, and each must parse as a Guid;
                ' unparsable or empty tokens are swallowed, and the HashSet drops repeats. For
                ' "g1;junk,g1" the result is a one-element array holding g1.
                For Each s As String In obj.Data.Split(","c, ";"c)
                    Try
                        tmp.Add(New Guid(s))
                    Catch
                    End Try
                Next
                ' When no token parsed, data stays Nothing, and that is what UpdateFeatures
                ' receives.
                If tmp.Any Then
                    data = tmp.ToArray
                End If
            End If
            TObjectFeature.UpdateFeatures(obj.Id, data, obj.ParentId, obj.FieldId)
        End If
    End Sub

    ''' <summary>
    ''' Returns the FeatureID of each item in list order.
    ''' </summary>
    Public Function FeatursArray() As Guid()
        Return (From ct In Items
                Select ct.FeatureID).ToArray()
    End Function

    Public Sub Assign(id As Guid)
        ' Assigning a FeatureID that is already present is a no-op, so repeated calls cannot
        ' create duplicate features.
        If Not Items.Any(Function(x) x.FeatureID = id) Then
            ' An unset SourceObjectID becomes Guid.Empty as the owner id of the new item.
            Dim [OF] As ObjectFeature = ObjectFeature.Create(SourceObjectID.GetValueOrDefault())
            [OF].FeatureID = id
            If (ParentFieldId IsNot Nothing) Then [OF].ParentFieldId = ParentFieldId.Value
            If (ParentId IsNot Nothing) Then [OF].ParentId = ParentId.Value
            Add([OF])
        End If
    End Sub


#Region " Constructors "
    ''' <summary>
    ''' Create new list.
    ''' </summary>
    Private Sub New()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Create list based on an existing list of objects.
    ''' </summary>
    ''' <param name="list">
    ''' Existing list to be imported.
    ''' </param>
    Private Sub New(ByVal list As IEnumerable(Of ObjectFeature))
        ' The imported items become children of this new list, which is itself marked as a child
        ' by the private constructor.
        Me.New()
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Create list from database.
    ''' </summary>
    ''' <param name="dr">
    ''' Open SafeDataReader.
    ''' </param>
    Private Sub New(ByVal dr As SafeDataReader)
        Me.New()
        Fetch(dr)
    End Sub
#End Region

#Region " DataAccess "
    ''' <summary>
    ''' Create collection of objects from database.
    ''' </summary>
    ''' <param name="dr">
    ''' Open SafeDataReader.
    ''' </param>
    Private Sub Fetch(ByVal dr As SafeDataReader)
        ' Unlike FetchFromDatabase, this keeps any existing items and goes through Add between
        ' StartFetch and EndFetch.
        StartFetch()
        While dr.Read
            Dim item As New ObjectFeature(dr)
            Add(item)
        End While
        EndFetch()
    End Sub
#End Region

    ''' <summary>
    ''' Sets the owner id that FetchFromDatabase filters on and that Assign stamps onto new items.
    ''' </summary>
    Public Sub New(id As Guid)
        Me.New()
        SourceObjectID = id
    End Sub

    Public Property SourceObjectID As Guid?


End Class
