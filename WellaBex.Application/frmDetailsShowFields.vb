' Lets the user pick which detail fields are shown and in what order, using two list boxes backed
' by two lists of field descriptors. ShowDialog must be called first. It fills the visible list
' from the saved configuration and the available list from the standard and detail fields not
' already shown, then opens the form modally. The add, remove, up, down and auto-sort actions
' change the lists and then redraw the boxes, so each box row index matches the position in its
' list. OK rebuilds the configuration table from both lists and saves the application settings.
Imports WellaBex.CommonData.MetaData
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer

Public Class frmDetailsShowFields
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields the user can still add, in the same order as the rows of lbAvail.
    ''' </summary>
    Private mAvailableFields As New List(Of IDescriptorInfo)
    ''' <summary>
    ''' Fields currently shown, in the same order as the rows of lbVisible, so a selected index can
    ''' be used directly as a list index.
    ''' </summary>
    Private mVisibleFields As New List(Of IDescriptorInfo)
    ''' <summary>
    ''' Name of the ConfigDataSet table that is read when the dialog opens and rewritten on OK.
    ''' </summary>
    Private mConfigTableName As String
    ''' <summary>
    ''' Captured in ShowDialog so that auto-sort can pass it to the comparer.
    ''' </summary>
    Private standardFields() As IDescriptorInfo

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Runs after the base load so the form is registered with the main form's style manager
        ' before it is first drawn.
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub

    Public Overloads Function ShowDialog(ByVal detailFieldList As IDescriptors,
                ByVal standardFieldList As List(Of StandardField),
                ByVal configTableName As String,
                ByVal parent As Form) As System.Windows.Forms.DialogResult

        mConfigTableName = configTableName
        standardFields = standardFieldList.ToArray

        ' Keeps the saved column order. A disabled entry is skipped here; if it is a standard
        ' field, the next loop offers it as available.
        For Each _fieldInfo As IDescriptorInfo In WellaBexApp.ConfigDataSet.GetVisibleColumns(configTableName, detailFieldList, standardFieldList)
            If _fieldInfo.Enabled Then AddVisibleField(_fieldInfo, False)
        Next

        For Each _standardField As StandardField In standardFieldList
            If Not IsVisibleListContainStandardField(_standardField) Then AddAvailableField(_standardField, False)
        Next

        ' Detail fields are offered in SortOrder order, with Name breaking ties.
        For Each _fieldInfo As IDescriptorInfo In _
                (From x As IDescriptorInfo In detailFieldList.AllElements
        Order By x.SortOrder, x.Name)
            ' Contains uses Equals, so a detail field that is already visible is not listed twice.
            If Not mVisibleFields.Contains(_fieldInfo) AndAlso _fieldInfo.Enabled Then _
                AddAvailableField(_fieldInfo, False)
        Next

        FillAvailableList()
        FillVisibleList()
        ' Called directly so Up/Down match the initial selection, even when the visible list is
        ' empty and no selection event fires.
        lbVisible_SelectedIndexChanged(Me, EventArgs.Empty)

        Return MyBase.ShowDialog(parent)
    End Function

    Private Sub AddAvailableField(ByVal fieldObj As IDescriptorInfo, ByVal refresh As Boolean)
        If mAvailableFields Is Nothing Then mAvailableFields = New List(Of IDescriptorInfo)
        mAvailableFields.Add(fieldObj)
        If refresh Then FillAvailableList()
    End Sub

    Private Sub FillAvailableList()
        lbAvail.Items.Clear()
        If mAvailableFields IsNot Nothing Then
            For Each _fieldObj As IDescriptorInfo In mAvailableFields
                lbAvail.Items.Add(_fieldObj.Name)
            Next
        End If
        If lbAvail.Items.Count > 0 Then
            lbAvail.SelectedIndex = 0
            btnAdd.Enabled = True
        Else
            btnAdd.Enabled = False
        End If
    End Sub

    Private Sub AddVisibleField(ByVal fieldObj As IDescriptorInfo, ByVal refresh As Boolean)
        mVisibleFields.Add(fieldObj)
        If refresh Then FillVisibleList()
    End Sub

    Private Sub FillVisibleList()
        ' Remembers the selected name so the same field stays selected after the rebuild. If that
        ' name is gone, the selection falls back to row 0, and with duplicate names the first
        ' match wins.
        Dim selName As String = lbVisible.SelectedItem
        Dim i As Integer
        lbVisible.Items.Clear()
        If mVisibleFields IsNot Nothing Then
            For Each _fieldObj As IDescriptorInfo In mVisibleFields
                lbVisible.Items.Add(_fieldObj.Name)
            Next
        End If
        If lbVisible.Items.Count > 0 Then
            lbVisible.SelectedIndex = 0
            For i = 0 To lbVisible.Items.Count - 1
                If CStr(lbVisible.Items(i)) = selName Then
                    lbVisible.SelectedIndex = i
                    Exit For
                End If
            Next
            btnRemove.Enabled = True
        Else
            btnRemove.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A visible entry matches only if its runtime type is exactly StandardField and it equals the
    ''' given field. Instances of derived types never match.
    ''' </summary>
    Private Function IsVisibleListContainStandardField(
                ByVal standardFiled As StandardField) As Boolean

        Dim result As Boolean = False
        For Each _fieldObj As IDescriptorInfo In mVisibleFields
            If _fieldObj.GetType Is GetType(StandardField) AndAlso _fieldObj.Equals(standardFiled) Then
                result = True
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Example: available [A,B,C] with C selected (i=2). C moves to the end of the visible list and
    ''' is selected there. lbAvail then has 2 rows, so i is out of range and selection goes to the
    ''' last row, B. When the list becomes empty, Count-1 gives -1, which clears the selection.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If lbAvail.SelectedIndex <> -1 Then
            Dim i As Integer = lbAvail.SelectedIndex
            Dim _fieldObj As IDescriptorInfo = mAvailableFields(i)
            mAvailableFields.Remove(_fieldObj)
            FillAvailableList()
            AddVisibleField(_fieldObj, True)
            lbVisible.SelectedIndex = lbVisible.Items.Count - 1
            If i < lbAvail.Items.Count Then
                lbAvail.SelectedIndex = i
            Else
                lbAvail.SelectedIndex = lbAvail.Items.Count - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors btnAdd_Click. The removed field is appended to the end of the available list instead
    ''' of returning to its sorted place.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If lbVisible.SelectedIndex <> -1 Then
            Dim i As Integer = lbVisible.SelectedIndex
            Dim fieldObj As IDescriptorInfo = mVisibleFields(i)
            mVisibleFields.Remove(fieldObj)
            FillVisibleList()
            AddAvailableField(fieldObj, True)
            lbAvail.SelectedIndex = lbAvail.Items.Count - 1
            If i < lbVisible.Items.Count Then
                lbVisible.SelectedIndex = i
            Else
                lbVisible.SelectedIndex = lbVisible.Items.Count - 1
            End If
        End If
    End Sub

    Private Sub lbVisible_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.SelectedIndexChanged
        ' Up is off on the first row and Down is off on the last, which keeps i-1 and i+1 in range
        ' in the move handlers.
        btnUp.Enabled = (lbVisible.SelectedIndex > 0)
        btnDown.Enabled = (lbVisible.SelectedIndex < lbVisible.Items.Count - 1)
    End Sub

    ''' <summary>
    ''' Example: [A,B,C] with C selected (i=2). C is removed, giving [A,B], then inserted at 1,
    ''' giving [A,C,B], and row 1 is reselected.
    ''' </summary>
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        Dim i As Integer = lbVisible.SelectedIndex
        Dim fieldObj As IDescriptorInfo = mVisibleFields(i)
        mVisibleFields.Remove(fieldObj)
        mVisibleFields.Insert(i - 1, fieldObj)

        FillVisibleList()
        lbVisible.SelectedIndex = i - 1
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        Dim i As Integer = lbVisible.SelectedIndex
        Dim fieldObj As IDescriptorInfo = mVisibleFields(i)
        mVisibleFields.Remove(fieldObj)
        mVisibleFields.Insert(i + 1, fieldObj)

        FillVisibleList()
        lbVisible.SelectedIndex = i + 1
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The table is cleared and rebuilt, one row per field. Union and Distinct keep each field
        ' once by Equals, with visible fields first in on-screen order, then the available ones.
        Dim configTable As DataTable = WellaBexApp.ConfigDataSet.Tables(mConfigTableName)
        configTable.Clear()

        For Each _fieldInfo As IDescriptorInfo In _
            mVisibleFields.Union(mAvailableFields).Distinct
            Dim visible As Boolean = mAvailableFields.Contains(_fieldInfo)
            Dim _standardField As StandardField

            If TypeOf _fieldInfo Is StandardField Then
                _standardField = CType(_fieldInfo, StandardField)
                WellaBexApp.ConfigDataSet.Tables(mConfigTableName).Rows.Add(Guid.NewGuid, _
                                _standardField.FieldName, _
                                _standardField.DisplayName, _
                                _standardField.Type, _
                                _standardField.Format, _
                                visible)
            Else
                ' Any field that is not a StandardField is stored by its ICustomFieldRef.FieldId
                ' alone; the other columns are left empty.
                WellaBexApp.ConfigDataSet.Tables(mConfigTableName).Rows.Add(_fieldInfo.FieldId, _
                                "", "", "", "", visible)
            End If
        Next

        ' Settings are saved only after every row has been added.
        WellaBexApp.SaveAppSettings()
        Close()
    End Sub

    Private Sub lbAvail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbAvail.DoubleClick
        ' Double-clicking a row acts like the button. The handler ignores the call when nothing is
        ' selected.
        btnAdd_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub lbVisible_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.DoubleClick
        btnRemove_Click(Nothing, EventArgs.Empty)
    End Sub

    Private Sub btnAutoSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoSort.Click
        ' The comparer receives the standard fields captured in ShowDialog. FillVisibleList then
        ' keeps the previously selected name selected.
        mVisibleFields.Sort(New DescriptorInfoSortComparer(standardFields))
        FillVisibleList()
    End Sub
End Class
