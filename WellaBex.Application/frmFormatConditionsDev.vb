' Lets the user edit a DevExpress GridView's format conditions as a named list shown in a Janus
' GridEX, with editor controls for the selected condition. ShowDialog copies the view's conditions
' into tempConditions, and all edits go to those copies. Switching the selected condition through
' ActiveCondition writes the editor values back into the outgoing condition and then loads the
' incoming one. Closing with OK validates the current editors and replaces the view's conditions
' with the edited list, then saves and reloads the view's layout; any other result leaves the view
' untouched.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Janus.Windows.GridEX

Public Class frmFormatConditionsDev
#Region "variables"

    ''' <summary>
    ''' Set by the condition combo: True only for Between and NotBetween, which tells
    ''' GetConditionValues to parse Value2 rather than clear it.
    ''' </summary>
    Private mTwoValues As Boolean
    ''' <summary>
    ''' The grid view whose FormatConditions are being edited; set by ShowDialog and written to only
    ''' when the dialog closes with OK.
    ''' </summary>
    Private mGridEX As GridView
    ''' <summary>
    ''' Working copies of the view's conditions, bound to jsgConditions; list order becomes the
    ''' order of the view's FormatConditions on OK.
    ''' </summary>
    Private tempConditions As ArrayList
    ''' <summary>
    ''' Before switching, the editor values are stored into the outgoing condition. The switch goes
    ''' ahead whatever GetConditionValues returns; blocking a row change on invalid input is left to
    ''' jsgConditions_CurrentCellChanging.
    ''' </summary>
    Private Property ActiveCondition() As StyleFormatCondition
        Get
            Return mActiveCondition
        End Get
        Set(ByVal value As StyleFormatCondition)
            If Not value Is mActiveCondition Then
                If Not mActiveCondition Is Nothing Then
                    GetConditionValues()
                End If
                mActiveCondition = value
                OnActiveConditionChanged()
            End If
        End Set
    End Property

    Private mActiveCondition As StyleFormatCondition = Nothing
    Private opt As String = String.Empty

#End Region

    ''' <summary>
    ''' Registers the dialog with the main form's visual style manager so it takes the application's
    ''' styling.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub

    Private Sub PopulateCombos()

        ' The field list is bound to the view's columns, so SelectedItem maps back to the
        ' GridColumn a condition applies to.
        cboFields.DataSource = mGridEX.Columns
        cboFields.DisplayMember = "Caption"
        Dim anEnum As Object
        Dim en As Array = [Enum].GetValues(GetType(FormatConditionEnum))
        For Each anEnum In en
            cboCondition.Items.Add(anEnum)
        Next
    End Sub

    ''' <summary>
    ''' Overload taking the view to edit; the rest of the form depends on mGridEX, so this is the
    ''' entry point that must be used.
    ''' </summary>
    Public Sub ShowDialog(ByVal gridView As GridView, ByVal parentForm As Form)
        mGridEX = gridView
        PopulateCombos()
        tempConditions = New ArrayList
        For Each formatCondition As StyleFormatCondition In mGridEX.FormatConditions
            ' Each condition is cloned, so cancelling the dialog leaves the view's own conditions
            ' unchanged; the Tag, which holds the condition's display name, is copied as well.
            Dim tmp As New StyleFormatCondition
            tmp.Assign(formatCondition)
            tmp.Tag = formatCondition.Tag
            tempConditions.Add(tmp)
        Next
        jsgConditions.RootTable.Columns("clmName").DataMember = "Column"
        jsgConditions.RootTable.Columns("clmCondition").DataMember = "Condition"
        jsgConditions.SetDataBinding(tempConditions, "")
        ' Called directly because no condition is active yet, so the editors start empty and
        ' disabled.
        OnActiveConditionChanged()
        MyBase.ShowDialog(parentForm)

    End Sub

    ''' <summary>
    ''' Copies the editor controls into the active condition and returns False, after showing a
    ''' message and focusing the bad control, when a field is missing or a value can't be converted.
    ''' With no active condition it returns True and does nothing.
    ''' </summary>
    Private Function GetConditionValues() As Boolean

        If Not mActiveCondition Is Nothing Then

            If cboFields.SelectedItem Is Nothing Then
                WellaBexApp.Show("Select the field for the condition", WellaBexApp.MessageCaption)
                cboFields.Focus()
                Return False
            End If

            Dim col As GridColumn = cboFields.SelectedItem.Value

            Try
                ' Text is converted to the column's data type: for an Integer column "12" becomes
                ' 12, while "abc" or empty text throws and is reported as invalid.
                Dim value As Object = Convert.ChangeType(txtValue1.Text, col.ColumnType)
                mActiveCondition.Value1 = value
            Catch
                WellaBexApp.Show("Value 1 is not valid", WellaBexApp.MessageCaption)
                txtValue1.Focus()
                txtValue1.SelectionStart = txtValue1.Text.Length
                Return False
            End Try

            If mTwoValues Then
                Try
                    Dim value As Object = Convert.ChangeType(txtValue2.Text, col.ColumnType)
                    mActiveCondition.Value2 = value
                Catch
                    WellaBexApp.Show("Value 2 is not valid", WellaBexApp.MessageCaption)
                    txtValue2.Focus()
                    txtValue2.SelectionStart = 0
                    Return False
                End Try
            Else
                mActiveCondition.Value2 = Nothing
            End If
            mActiveCondition.ApplyToRow = chkApplyRow.Checked
            mActiveCondition.Tag = txtConditionName.Text
            mActiveCondition.Column = col
            mActiveCondition.Condition = cboCondition.SelectedItem.Value
            mActiveCondition.Appearance.BackColor = btnBackColor.SelectedColor
            mActiveCondition.Appearance.ForeColor = btnForeColor.SelectedColor

            ' Starts from Regular (0) and ORs in each checked style; Bold (1) with Italic (2)
            ' gives 3.
            Dim style As FontStyle = New FontStyle

            If chkBold.Checked Then
                style = style Or System.Drawing.FontStyle.Bold
            End If
            If chkItalic.Checked Then
                style = style Or System.Drawing.FontStyle.Italic
            End If
            If chkUnderline.Checked Then
                style = style Or System.Drawing.FontStyle.Underline
            End If
            If chkStrikeout.Checked Then
                style = style Or System.Drawing.FontStyle.Strikeout
            End If

            ' The font is always rebuilt from the default appearance font, so only the style flags
            ' are kept from the editors.
            mActiveCondition.Appearance.Font = New Font(AppearanceObject.DefaultFont, style)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads the active condition into the editors, or clears and disables them when none is
    ''' active; the style check boxes go to Indeterminate in the empty state.
    ''' </summary>
    Private Sub OnActiveConditionChanged()

        If mActiveCondition Is Nothing Then
            excConditionCriteria.Group.Enabled = False
            excAppearance.Group.Enabled = False
            txtConditionName.Text = ""
            cboFields.SelectedItem = Nothing
            cboCondition.SelectedValue = Nothing
            txtValue1.Text = ""
            txtValue2.Text = ""
            chkApplyRow.Checked = False
            btnBackColor.SelectedColor = Color.Empty
            btnForeColor.SelectedColor = Color.Empty
            chkBold.CheckState = CheckState.Indeterminate
            chkItalic.CheckState = CheckState.Indeterminate
            chkUnderline.CheckState = CheckState.Indeterminate
            chkStrikeout.CheckState = CheckState.Indeterminate
        Else
            excConditionCriteria.Group.Enabled = True
            excAppearance.Group.Enabled = True
            Try

                If Not mActiveCondition Is Nothing AndAlso Not mActiveCondition.Tag Is Nothing Then
                    txtConditionName.Text = mActiveCondition.Tag.ToString()
                Else
                    txtConditionName.Text = ""
                End If
            Catch
            End Try
            If mActiveCondition.Column Is Nothing Then
                cboFields.SelectedIndex = -1
            Else
                cboFields.SelectedValue = mActiveCondition.Column
            End If
            cboCondition.SelectedValue = mActiveCondition.Condition
            ' Concatenating with an empty string turns a Nothing value into empty text instead of
            ' failing.
            txtValue1.Text = mActiveCondition.Value1 & ""
            txtValue2.Text = mActiveCondition.Value2 & ""
            chkApplyRow.Checked = mActiveCondition.ApplyToRow
            btnBackColor.SelectedColor = mActiveCondition.Appearance.BackColor
            btnForeColor.SelectedColor = mActiveCondition.Appearance.ForeColor
            chkBold.Checked = mActiveCondition.Appearance.Font.Bold
            chkItalic.Checked = mActiveCondition.Appearance.Font.Italic
            chkUnderline.Checked = mActiveCondition.Appearance.Font.Underline
            chkStrikeout.Checked = mActiveCondition.Appearance.Font.Strikeout
        End If
    End Sub

    ''' <summary>
    ''' Enables the second value only for range conditions; for any other condition the second
    ''' value's text is cleared.
    ''' </summary>
    Private Sub cboCondition_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCondition.SelectedIndexChanged
        If Not cboCondition.SelectedValue Is Nothing Then
            Select Case CInt(cboCondition.SelectedValue)
                Case FormatConditionEnum.Between, FormatConditionEnum.NotBetween
                    txtValue2.Enabled = True
                    lblValue2.Enabled = True
                    mTwoValues = True
                Case Else
                    txtValue2.Text = ""
                    txtValue2.Enabled = False
                    lblValue2.Enabled = False
                    mTwoValues = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected condition one place up in the working list; e.g. the item at row 2 is
    ''' reinserted at index 1 and stays selected. Refetch redraws the grid from the reordered list.
    ''' </summary>
    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        Dim row As Integer = jsgConditions.Row
        Dim obj As Object = tempConditions.Item(row)
        tempConditions.Remove(obj)
        tempConditions.Insert(row - 1, obj)
        jsgConditions.Refetch()
        jsgConditions.Row = row - 1
        jsgConditions.Focus()
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        Dim row As Integer = jsgConditions.Row
        Dim obj As Object = tempConditions.Item(row)
        tempConditions.Remove(obj)
        tempConditions.Insert(row + 1, obj)
        jsgConditions.Refetch()
        jsgConditions.Row = row + 1
        jsgConditions.Focus()
    End Sub

    ''' <summary>
    ''' The current condition is validated first, so a new one can't be added while the editors hold
    ''' invalid values; the new condition is appended and selected as the last row.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        If GetConditionValues() Then
            Dim condition As New StyleFormatCondition
            condition.Tag = "Untitled"
            tempConditions.Add(condition)
            jsgConditions.Refetch()
            jsgConditions.Row = jsgConditions.RecordCount - 1
            jsgConditions.Focus()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        jsgConditions.AllowDelete = InheritableBoolean.True
        ' The field is cleared directly rather than through ActiveCondition, so the condition
        ' being deleted is not validated or written back first.
        mActiveCondition = Nothing
        OnActiveConditionChanged()
        ' Deletion is allowed only for this call, which keeps users from deleting rows in the grid
        ' itself.
        jsgConditions.Delete()
        jsgConditions.AllowDelete = InheritableBoolean.False
    End Sub

    ''' <summary>
    ''' Keeps the list's name column in step with the name box as the user types.
    ''' </summary>
    Private Sub txtConditionName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConditionName.TextChanged
        If Not mActiveCondition Is Nothing Then
            ActiveCondition.Tag = txtConditionName.Text
            jsgConditions.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Cancels moving to another row when the current condition's values fail validation; moving
    ''' between cells of the same row is not checked.
    ''' </summary>
    Private Sub jsgConditions_CurrentCellChanging(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.CurrentCellChangingEventArgs) Handles jsgConditions.CurrentCellChanging
        If Not e.Row Is Nothing AndAlso jsgConditions.Row >= 0 Then
            If e.Row.Position <> jsgConditions.Row Then
                If Not GetConditionValues() Then e.Cancel = True
            End If
        End If
    End Sub

    Private Sub jsgConditions_FormattingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles jsgConditions.FormattingRow
        If e.Row.RowType = Janus.Windows.GridEX.RowType.Record Then
            Dim crit As StyleFormatCondition = e.Row.DataRow
        End If
    End Sub

    ''' <summary>
    ''' A failed validation cancels the close so the user can correct the values.
    ''' </summary>
    Private Sub FormatsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If DialogResult = DialogResult.OK Then
            If GetConditionValues() Then
                ' The view's conditions are replaced wholesale by the working list, inside
                ' BeginUpdate/EndUpdate so the grid isn't redrawn for each addition.
                mGridEX.FormatConditions.Clear()
                mGridEX.BeginUpdate()
                Dim condition As StyleFormatCondition
                For Each condition In tempConditions
                    mGridEX.FormatConditions.Add(condition)
                Next
                mGridEX.EndUpdate()
                mGridEX.RefreshData()
                ' A failed layout save or restore is caught and does not stop the dialog closing.
                ' Only the view's own layout file (its DefaultLayoutFileName) is written. The file
                ' names are relative, so they resolve against the current working directory.
                Try
                    For Each attribute As DefaultLayoutFileNameAttribute In mGridEX.GridControl.Parent.GetType().GetCustomAttributes(GetType(DefaultLayoutFileNameAttribute), True)
                        mGridEX.SaveLayoutToXml(attribute.FileName & ".xml")
                        mGridEX.RestoreLayoutFromXml(attribute.FileName & ".xml")
                    Next
                Catch ex As Exception

                End Try
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting a row makes its condition active and updates the move buttons; in a three-row
    ''' list, position 0 disables Move Up and position 2 disables Move Down. With no row, both are
    ''' disabled and the editors are cleared.
    ''' </summary>
    Private Sub jsgConditions_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jsgConditions.SelectionChanged
        Dim row As GridEXRow = jsgConditions.GetRow
        If Not IsNothing(row) Then
            ActiveCondition = row.DataRow
            If row.Position = 0 Then
                btnMoveUp.Enabled = False
            Else
                btnMoveUp.Enabled = True
            End If
            If row.Position < jsgConditions.RowCount - 1 Then
                btnMoveDown.Enabled = True
            Else
                btnMoveDown.Enabled = False
            End If
        Else
            btnMoveDown.Enabled = False
            btnMoveUp.Enabled = False
            ActiveCondition = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies a name typed in the grid's name cell into the name box, whose TextChanged handler
    ''' then stores it in the condition's Tag.
    ''' </summary>
    Private Sub jsgConditions_UpdatingRecord(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles jsgConditions.UpdatingRecord
        Dim row As GridEXRow = jsgConditions.GetRow
        txtConditionName.Text = row.Cells("clmName").Value
    End Sub

End Class
