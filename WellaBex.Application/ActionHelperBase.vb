' Supports group editing of the rows selected in a content view, with subclasses supplying the
' type-specific steps. GroupEdit refetches the selected items of type T, checks edit permission on
' each and requires at least two. It then builds a temporary object and a default copy from the
' first item, and folds every further item's detail values into them. Both objects go to the
' subclass's CompleteGroupEdit, and on success the active data source is saved. Control must be
' set before any member is used.
Imports WellaBex.BusinessLayer

Friend MustInherit Class ActionHelperBase(Of T As {IHasDetailDatas, IBusinessObject})

    Public Property Control As ContentViewControl

    Protected ReadOnly Property ParentForm As Form
        Get
            Return Control.ParentForm
        End Get
    End Property

#Region "SelectedItems"
    Protected Function Refetch() As IEnumerable(Of T)
        ' Each selected item is refetched through the abstract overload, and any it returns
        ' Nothing for are dropped; the query is lazy, so each enumeration refetches again.
        Return SelectedTypedItems.Select(AddressOf Refetch).Where(Function(x) x IsNot Nothing)
    End Function

    Protected Function SelectedTypedItems() As IEnumerable(Of T)
        ' Selected items that are not of type T are skipped.
        Return Control.SelectedItems.OfType(Of T)
    End Function
#End Region
    Protected MustOverride Function Refetch(obj As T) As T
    Protected MustOverride Function CanEdit(value As T) As Boolean
    Protected MustOverride Function CreateNew() As T
    Protected MustOverride Function GetName(value As T) As String
    Protected MustOverride Function CompleteGroupEdit(editList As T(), tempObj As T, defaultObj As T) As Boolean
    Protected MustOverride Function ResetTempProperties(tempObj As T, existObj As T) As Boolean
    Protected Shared Sub ImportAfterGroupEdit(target As T, source As T, defaultObject As T)
        ImportAfterGroupEdit(target.DetailDatas, source.DetailDatas, defaultObject.DetailDatas)
    End Sub

    Protected Shared Sub ImportAfterGroupEdit(target As ObjectDetailDatas, source As ObjectDetailDatas, defaultObject As ObjectDetailDatas)
        If source.Count <= 0 Then Return
        For Each item In source
            ' Only details carrying a value in the source are merged, and target fields the source
            ' lacks stay untouched.
            If Not item.FieldValue.HasNonEmptyValue Then Continue For
            Dim targetItem = target.FirstOrDefault(Function(x) x.DetailFieldId = item.DetailFieldId)
            If targetItem Is Nothing Then Continue For
            ' The default details must contain every merged field id, or First throws
            ' InvalidOperationException.
            targetItem.ReplaceValueForGroupEditMerge(item, defaultObject.First(Function(x) x.DetailFieldId = item.DetailFieldId))
        Next
    End Sub

    Public Function GroupEdit() As Boolean
        Dim colToEdit As New List(Of T)
        For Each item In Refetch()
            ' One item without permission aborts the whole edit before anything is changed.
            If Not CanEdit(item) Then
                WellaBexApp.Show("You do not have permissions to edit '" & GetName(item) & "'")
                Return False
            End If
            colToEdit.Add(item)
        Next
        Dim list = colToEdit.ToArray
        ' The count check runs after the permission loop, so a permission message takes
        ' precedence.
        If list.Length < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If
        Dim activeObject = TryCast(Control.DataSource, IClaritySaveable)
        Dim valueObject = CreateNew() 'Sample into which to copy 
        Dim defaultValueObject = CreateNew() 'Sample, the same without editing
        Dim first = list(0)
        valueObject.Refresh(first, New RefreshObjectOptions With {.ResetDetails = True}) 'Fill temp object with the first selected object, to be able to copy all required fields.
        For Each item In first.DetailDatas
            ' A field id missing from the new objects makes First throw; it is swallowed, leaving
            ' that field as Refresh set it.
            Try
                valueObject.DetailDatas.First(Function(x) x.DetailFieldId = item.DetailFieldId).FieldValue = item.FieldValue
                defaultValueObject.DetailDatas.First(Function(x) x.DetailFieldId = item.DetailFieldId).FieldValue = item.FieldValue
            Catch ex As Exception
            End Try
        Next
        ' With three rows, i takes 1 and 2, since row 0 already seeded both objects.
        For i = 1 To list.Length - 1 'we start a cycle with the second object from a group selection
            Dim item = list(i)
            If Not ResetTempProperties(valueObject, item) Then Return False
            For Each detail In item.DetailDatas 'We copy details
                Dim targetDetail = valueObject.DetailDatas.FirstOrDefault(Function(x) x.DetailFieldId = detail.DetailFieldId)
                If targetDetail Is Nothing Then Continue For
                targetDetail.ReplaceValueForGroupEditPrepare(detail.FieldValue)
                ' The default object mirrors each prepared value, so it holds the merged state
                ' without user edits.
                defaultValueObject.DetailDatas.First(Function(x) x.DetailFieldId = detail.DetailFieldId).FieldValue = targetDetail.FieldValue
            Next
        Next
        Dim result As Boolean
        ' The wait dialog that CompleteGroupEdit shows is closed also when a save throws.
        Try
            result = CompleteGroupEdit(list, valueObject, defaultValueObject)
            If result Then
                ' Saving happens only when CompleteGroupEdit succeeds and the data source
                ' implements IClaritySaveable.
                If activeObject IsNot Nothing Then activeObject.SaveObject()
                WellaBexApp.MainForm.UpdateCurrentBindings()
            End If
        Finally
            ActionHelper.CloseWait()
        End Try
        Return result

    End Function

End Class
