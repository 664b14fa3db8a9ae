' Edits per-record option values in a grid, where each row's FieldType decides the editor and how
' input is checked. EditingCell picks a combo, custom or text editor. For multi-select rows,
' InitCustomEdit fills ComboBoxMulti with the choices and with the checked items parsed from the
' row's line-separated Data, and EndCustomEdit writes the checked values back in the same
' line-separated form. UpdatingCell rewrites date and number input in the row's FieldFormat, or
' cancels the update with a message. When hosted directly in the main form the grid is read-only,
' both through AllowEdit and by cancelling EditingCell.
Imports WellaBex.BusinessLayer

Public Class OptionDataTabPageControl
    Inherits DataTabPageControl

    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        Dim value = e.Value
        ' In VB a Nothing value also compares equal to String.Empty here, so empty or null input
        ' is accepted unchanged and skips all checks.
        If CStr(value) = String.Empty Then
            Exit Sub
        End If

        Dim dataRow = DirectCast(GridEX.CurrentRow.DataRow, ILegacyDetailData)
        ' FieldType must name a DataTypes member exactly; otherwise Enum.Parse throws, and this
        ' sits outside any Try block.
        Dim dataType = CType([Enum].Parse(GetType(DataTypes), dataRow.FieldType), DataTypes)
        Dim fieldFormat = dataRow.FieldFormat

        Select Case dataType
            ' Free-text and list types keep the entered text as it is.
            Case DataTypes.TextLine, DataTypes.DropDown, DataTypes.DropDownMultiSelect, DataTypes.HierarchicalMultiSelect
                Exit Select
            Case DataTypes.DateOnly
                Try
                    Dim dt As DateTime
                    dt = DateTime.Parse(CStr(value))
                    ' The date is parsed with the current culture and stored re-formatted with the
                    ' row's FieldFormat.
                    e.Value = dt.ToString(fieldFormat)
                Catch ex As Exception
                    WellaBexApp.Show(ParentForm, "Please input correct DateTime value.", WellaBexApp.MessageCaption)
                    e.Cancel = True
                End Try
            Case Else
                Try
                    Dim result As Double?

                    Select Case dataType
                        Case DataTypes.NumberInteger
                            ' Only NumberInteger passes the extra True argument; every other
                            ' numeric type uses the one-argument call.
                            result = UserFieldsHelper.TryGetDoubleValue(CStr(value), True)
                        Case Else
                            result = UserFieldsHelper.TryGetDoubleValue(CStr(value))
                    End Select


                    If result Is Nothing Then
                        WellaBexApp.Show(ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
                        e.Cancel = True
                    Else
                        ' For example, 3.5 with a FieldFormat of "0.00" is stored as "3.50".
                        e.Value = result.Value.ToString(fieldFormat)
                    End If

                Catch ex As Exception
                    WellaBexApp.Show(ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
                    e.Cancel = True
                End Try
        End Select
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Reference comparison: this applies only when the page sits directly on the main form.
        If Me.ParentForm Is WellaBexApp.MainForm Then
            GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        End If
    End Sub

    Private Sub GridEX_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles GridEX.EditingCell
        ' This second guard also blocks in-cell editing, in case AllowEdit is changed after load.
        If Me.ParentForm Is WellaBexApp.MainForm Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dataRow = DirectCast(GridEX.CurrentRow.DataRow, ILegacyDetailData)
        Dim fieldType = dataRow.FieldType
        ' Field types are matched as literal, case-sensitive strings.
        If fieldType = "DropDown" Then
            e.Column.EditType = Janus.Windows.GridEX.EditType.Combo
            Dim gridExValueListItemCollection = New Janus.Windows.GridEX.GridEXValueListItemCollection
            For Each value In dataRow.FieldDropDownValues
                gridExValueListItemCollection.Add(value, value)
            Next
            e.Column.EditValueList = gridExValueListItemCollection
        ElseIf (fieldType = "DropDownMultiSelect") OrElse (fieldType = "HierarchicalMultiSelect") Then
            e.Column.EditType = Janus.Windows.GridEX.EditType.Custom
        Else
            e.Column.EditType = Janus.Windows.GridEX.EditType.TextBox
        End If
    End Sub

    Protected Overrides Function EditInternal() As Boolean
        ' Returns False without opening a form, since values are edited in-cell.
        Return False
    End Function

    Private Sub GridEX_InitCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.InitCustomEditEventArgs) Handles GridEX.InitCustomEdit
        Dim dataRow = DirectCast(GridEX.CurrentRow.DataRow, ILegacyDetailData)
        Dim fieldType = dataRow.FieldType
        If fieldType = "DropDownMultiSelect" Then
            ComboBoxMulti.AutoSize = False
            e.EditControl = ComboBoxMulti
            ComboBoxMulti.DropDownDataSource = MultiValue.GetMultiValueList(dataRow.FieldDropDownValues)

            Dim checkedItems = New List(Of String)
            If Not String.IsNullOrEmpty(dataRow.Data) Then
                ' Splitting on CR and LF with RemoveEmptyEntries turns "A" CrLf "B" into A and B,
                ' without empty items between them.
                checkedItems.AddRange(dataRow.Data.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
            End If

            ComboBoxMulti.CheckedItems = MultiValue.GetMultiValueList(checkedItems).ToArray()
        ElseIf fieldType = "HierarchicalMultiSelect" Then
        End If
    End Sub

    Private Sub GridEX_EndCustomEdit(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EndCustomEditEventArgs) Handles GridEX.EndCustomEdit
        Dim items = ComboBoxMulti.CheckedValues
        Dim multiDropDownValue As String = ""
        If items IsNot Nothing Then
            For Each item As String In items
                ' Checked values are joined with newlines and the trailing one is removed by Trim,
                ' so A and B become "A" NewLine "B", and no checked value gives "".
                multiDropDownValue &= item & Environment.NewLine
            Next
        End If
        e.Value = multiDropDownValue.Trim()
    End Sub
End Class
