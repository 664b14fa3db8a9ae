Imports WellaBex.CommonData

<Serializable()> _
Partial Public MustInherit Class DescriptorListBase(Of C As CslaBusinessCollectionBase(Of C, T), _
                                               T As {Class, Csla.Core.IEditableBusinessObject, IBusinessDetailData(Of T), IClaritySaveable, CommonData.IDescriptorInfo})
    Inherits DetailDataListBase(Of C, T)

    Protected Sub New()

    End Sub

    Public Function ToFields(ByVal ownerId As Guid) As UiApiField()
        ' Passes True as the second argument of the two-argument overload.
        Return ToFields(ownerId, True)
    End Function

    ''' <summary>
    ''' The values as API fields of the object ownerId, in list order; without isFull only the
    ''' fields that hold a value.
    ''' </summary>
    Public Function ToFields(ByVal ownerId As Guid, ByVal isFull As Boolean) As UiApiField()
        Dim result As New List(Of UiApiField)
        For Each item As T In Items
            Dim holder = TryCast(item, IContainsFieldValue)
            Dim value As FieldValue = If(holder Is Nothing, FieldValue.Empty, holder.Value)
            If Not isFull AndAlso Not value.HasNonEmptyValue Then Continue For
            Dim field As New UiApiField With {.OwnerId = ownerId, .FieldValue = value}
            field.FieldDef = New UiApiActiveObjectMoniker With {
                .ObjectID = item.FieldId,
                .ObjectName = item.Name,
                .ObjectTypeID = CommonData.ObjectTypeID.CustomFieldID,
                .ObjectTypeName = item.DataType}
            result.Add(field)
        Next
        Return result.ToArray()
    End Function

    ' indexer based on name field
    Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As T
        Get
            ' Linear search using a current-culture, case-insensitive comparison. Returns the
            ' first match, or Nothing when no name matches.
            For Each element As T In Me
                If String.Equals(fieldName, element.Name, StringComparison.CurrentCultureIgnoreCase) Then
                    Return element
                End If
            Next

            Return Nothing
        End Get
    End Property

    Public MustOverride ReadOnly Property Descriptors() As IDescriptors

    ''' <summary>
    ''' Compares names case-sensitively. An element whose Name is Nothing throws.
    ''' </summary>
    Private Class NameEqualityComparer
        Implements IEqualityComparer(Of T)

        Public Overloads Function Equals(ByVal x As T, ByVal y As T) As Boolean Implements IEqualityComparer(Of T).Equals
            Return x.Name.Equals(y.Name)
        End Function

        Public Overloads Function GetHashCode(ByVal obj As T) As Integer Implements IEqualityComparer(Of T).GetHashCode
            Return obj.Name.GetHashCode()
        End Function
    End Class

    ''' <summary>
    ''' Copies legacy field data from source into the matching items of this list. Each source item
    ''' is matched to descriptors by field name and data type, ignoring case.
    ''' </summary>
    Public Overloads Sub Import(Of S As {ILegacyDetailData, CommonData.IDescriptorInfo})(ByVal source As IEnumerable(Of S))
        Dim map As New Dictionary(Of String, ILegacyDetailData)

        For Each element As T In Items
            Dim name = element.Name
            ' The first item with a given name wins. Items that do not implement ILegacyDetailData
            ' are left out of the map.
            If Not map.ContainsKey(name) Then
                Dim dataItem = TryCast(element, ILegacyDetailData)
                If (dataItem IsNot Nothing) Then map.Add(name, dataItem)
            End If
        Next

        For Each fileItem In source
            For Each descriptor In Descriptors.AllElements
                If String.Equals(descriptor.Name, fileItem.FieldName, StringComparison.OrdinalIgnoreCase) AndAlso _
                   String.Equals(descriptor.DataType, fileItem.FieldType, StringComparison.OrdinalIgnoreCase) AndAlso _
                   map.ContainsKey(descriptor.Name) Then
                    Dim dataItem = map(descriptor.Name)
                    If dataItem IsNot Nothing Then
                        Select Case descriptor.DataType
                            Case "HierarchicalMultiSelect"
                                ' fields of this data type may import from a text file only in a wrong format,
                                ' either with wrong values or wrong format:
                                ' Named objects in a text file are represented by strings (names) - instead of their representative GUID-s
                                ' Here we make an attempt to correct this mistake by converting strings to GUID-s
                                If Not String.IsNullOrEmpty(fileItem.Data) Then
                                    ' build a set of GUID(s) for an imported field:
                                    ' some strings can be valid GUID representations, others can be object names
                                    ' some values can be duplicated
                                    Dim importedValues = New HashSet(Of Guid)
                                    ' Only parts that parse as a Guid are kept. Name strings are
                                    ' dropped, and repeated ids collapse to one entry in the set.
                                    For Each s In fileItem.Data.Split(","c)
                                        Dim id As Guid
                                        If Guid.TryParse(s, id) Then importedValues.Add(id)
                                    Next

                                    ' When no part parsed as a Guid, the existing data is left
                                    ' unchanged.
                                    If importedValues.Count > 0 Then
                                        ' if a field has a sensible content (at least 1 object for the import)
                                        Dim sb = New Text.StringBuilder()
                                        ' optionSet is the hierarchy of the source field, and
                                        ' field is the hierarchy of the target descriptor. Each
                                        ' imported id is looked up against both, and ids with no
                                        ' match are dropped.
                                        Dim optionSet = GlobalCache.Instance.GetNamedObjectsAsHierarchy(fileItem.FieldId)
                                        Dim field = GlobalCache.Instance.GetNamedObjectsAsHierarchy(descriptor.FieldId)

                                        For Each valueId As Guid In importedValues
                                            Dim obj = field.FindByNameAndHierarchy(Of NamedObject)(optionSet, valueId)
                                            If obj IsNot Nothing Then
                                                If sb.Length > 0 Then sb.Append(","c)
                                                ' Ids are written in "n" format (32 hex digits, no
                                                ' hyphens) and joined with commas. If none matched,
                                                ' the stored data becomes an empty string.
                                                sb.Append(obj.Id.ToString("n"))
                                            End If
                                        Next
                                        dataItem.Data = sb.ToString()
                                    End If
                                End If
                            Case Else
                                ' Every other data type copies its data through the item's own
                                ' ImportData.
                                dataItem.ImportData(fileItem)
                        End Select
                    End If
                End If
            Next
        Next
    End Sub
End Class
