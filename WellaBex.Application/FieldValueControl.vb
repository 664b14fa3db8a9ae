' Edits the value of one user-defined field, showing only one editor at a time: a date picker, a
' numeric editor, a text box, a single-choice combo or a multi-choice combo, chosen from the
' field's data type. Init must run first, because it parses the type, fills the combo sources,
' applies formats and picks the active editor. The FieldValue setter loads the date and numeric
' parts into the picker and numeric editor and loads string types through Value. The getter reads
' back from whichever editor is active. Value converts between the stored string and each editor's
' state, and TextBox_Validating normalizes typed text.
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports System.Text
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.Windows.Forms

''' <summary>
''' Used for editing of user-defined fields.
''' </summary>
Public Class FieldValueControl
    Inherits SafeUserControl

    ''' <summary>
    ''' Matches a format letter followed by a digit count, for example "N2" or "C3", and captures
    ''' the digits in group "d" so Init can set the number of decimal places.
    ''' </summary>
    Private Shared ReadOnly parseDecimalPlacesRegex As New Text.RegularExpressions.Regex("^[N|C|P](?<d>\d+)$")
    ''' <summary>
    ''' This initializer runs before InitializeComponent, so the designer controls are still Nothing
    ''' here; the constructor assigns the array again once the controls exist.
    ''' </summary>
    Private ReadOnly editControls As Control() = {txtCalendar, txtNumeric, TextBox, ComboBox, ComboBoxMulti}
    Private fieldInfo As IExtendedDescriptorInfo
    Private dataType As DataTypes
    Private activeEditControl As Control

    ''' <summary>
    ''' Keeps the original drop-down list so the Value setter can rebuild the combo from it when a
    ''' value outside that list has to be shown.
    ''' </summary>
    Private _comboDropDownValues As String()

    Public Sub New()
        InitializeComponent()
        ' Init walks this array to hide every editor except the active one, so it must hold the
        ' real controls created by InitializeComponent.
        editControls = {txtCalendar, txtNumeric, TextBox, ComboBox, ComboBoxMulti}
    End Sub

    Private ReadOnly Property DataFormat As String
        Get
            Return fieldInfo.DataFormat
        End Get
    End Property

    Private ReadOnly Property FieldID As Guid
        Get
            Return fieldInfo.FieldId
        End Get
    End Property

    ''' <summary>
    ''' Sets up the control for one field: it stores the descriptor, resolves the data type, binds
    ''' the drop-down values, picks and formats the active editor, then sets visibility. FieldValue
    ''' and Value depend on dataType and activeEditControl being set here.
    ''' </summary>
    Friend Sub Init(field As IExtendedDescriptorInfo)

        fieldInfo = field
        ' A data type string that can't be parsed falls back to String, so the field is edited as
        ' plain text.
        If Not System.Enum.TryParse(field.DataType, dataType) Then
            dataType = DataTypes.String
        End If

        Dim comboVals As String() = field.DropDownValues()
        ComboBox.DataSource = comboVals
        _comboDropDownValues = comboVals
        ' The multi-choice combo gets the same values, wrapped as MultiValue items; the Value
        ' setter later matches against their Value strings.
        ComboBoxMulti.DropDownDataSource = MultiValue.GetMultiValueList(comboVals)

        ' Hierarchy and hyperlink fields both use the text box plus the side button. A hierarchy's
        ' text is read-only because it is filled from the tree picker, while a hyperlink can be
        ' typed.
        Dim useHierarch As Boolean = False
        Dim readOnlyValue As Boolean = False

        Select Case dataType
            Case DataTypes.StringCombo
                activeEditControl = ComboBox
            Case DataTypes.StringComboMulti
                activeEditControl = ComboBoxMulti
            ' No editor is assigned in this case or the next one; the text box is forced later in
            ' the Using block.
            Case DataTypes.StringHierarchy
                useHierarch = True
                readOnlyValue = True
            Case DataTypes.StringHyperlink
                useHierarch = True
                readOnlyValue = False
            Case DataTypes.Date
                activeEditControl = txtCalendar
                ' A few single-letter standard format strings are mapped to explicit patterns for
                ' the picker; any other format is passed through unchanged.
                Select Case DataFormat
                    Case "M"
                        txtCalendar.CustomFormat = "MMMM dd" ' c# M
                    Case "Y"
                        txtCalendar.CustomFormat = "MMMM, yyyy" ' c# Y
                    Case "f"
                        txtCalendar.CustomFormat = "F"
                    Case Else
                        txtCalendar.CustomFormat = DataFormat
                End Select
                ' The calendar drop-down stays enabled only when the format shows a month, day or
                ' year; for example "HH:mm" disables it.
                txtCalendar.DropDownCalendar.Enabled = txtCalendar.CustomFormat.Contains("M") OrElse txtCalendar.CustomFormat.Contains("d") OrElse (txtCalendar.CustomFormat.Contains("y"))
            Case DataTypes.String, DataTypes.Email
                activeEditControl = TextBox
            Case Else
                ' Five decimal places is the default when the format is missing or doesn't match
                ' the regex. For example, "C2" gives 2, while "0.00" keeps 5.
                Dim decDigits As Integer = 5
                Dim format As String = DataFormat
                If Not String.IsNullOrEmpty(format) Then
                    Dim m As Text.RegularExpressions.Match = parseDecimalPlacesRegex.Match(format)
                    If m.Success Then
                        Dim val As String = m.Groups("d").Value
                        ' NumberStyles.None accepts digits only, which is all the regex group can
                        ' hold.
                        decDigits = Integer.Parse(val, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture)
                    End If
                End If
                Me.txtNumeric.DecimalDigits = decDigits
                Me.txtNumeric.FormatString = Me.DataFormat
                If dataType = DataTypes.Percentage Then
                    txtNumeric.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Percent
                ElseIf dataType = DataTypes.Currency Then
                    txtNumeric.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
                Else
                    txtNumeric.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Numeric
                End If
                activeEditControl = txtNumeric
        End Select

        ' Unless custom fields are explicit, every type except the two combos is edited as free
        ' text. That is why the Value accessors and validation also parse dates and numbers from
        ' TextBox.Text.
        If Not ConnectionManager.CustomFieldsExplicit AndAlso activeEditControl IsNot ComboBoxMulti AndAlso activeEditControl IsNot ComboBox Then
            activeEditControl = TextBox
        End If

        ' Repainting is suspended while editors are shown and hidden, so the swap isn't drawn step
        ' by step.
        Using UIUtils.DisableRepaint(Me)
            If useHierarch Then
                activeEditControl = TextBox
            End If

            ' ReadOnly is only applied when the text box is the active editor.
            If activeEditControl Is TextBox Then
                TextBox.ReadOnly = readOnlyValue
            End If

            activeEditControl.Visible = True
            btnShowTreeView.Visible = useHierarch
            Dim ctrl As Control
            ' Every other editor is hidden, so exactly one input is visible after Init.
            For Each ctrl In editControls
                If ctrl IsNot activeEditControl Then
                    ctrl.Visible = False
                End If
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Hidden from designer serialization. The getter syncs the editor state into the stored
    ''' FieldValue before returning it, and the setter spreads a FieldValue across the editors.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property FieldValue As FieldValue
        Get
            ' Short-circuits: if the numeric editor or the date picker is active, its typed part
            ' is updated and Data is left alone; otherwise Data takes the current text from Value.
            If Not Me.UpdateNumericValue() AndAlso Not Me.UpdateDateValue() Then
                _fieldValue.Data = Me.Value
            End If
            Return _fieldValue
        End Get
        Set(ByVal value As FieldValue)
            _fieldValue = value
            Dim dt As DateTime? = value.Date
            If dt IsNot Nothing Then
                ' When the picker's format has no hour part, the time of day is dropped, so a
                ' value with a time loads as midnight of that day.
                If DateTimePartSupported Then
                    txtCalendar.BindableValue = dt.Value
                Else
                    txtCalendar.BindableValue = dt.Value.Date
                End If
            Else
                ' A null date is passed through so the picker shows no date.
                txtCalendar.BindableValue = dt
            End If
            ' The numeric part is loaded into the numeric editor whichever editor is active.
            txtNumeric.Value = value.Numeric
            ' Only string-like types load Data through Value; date and numeric types are loaded
            ' only through the picker and numeric editor above.
            Select Case dataType
                Case DataTypes.String, _
                     DataTypes.StringCombo, _
                     DataTypes.StringComboMulti, _
                     DataTypes.StringHierarchy, _
                     DataTypes.Email, _
                     DataTypes.StringHyperlink
                    Me.Value = value.Data
            End Select

        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Value As String
        Get
            Select Case dataType
                Case DataTypes.StringCombo
                    ' In drop-down-list style the selected item's bound string is returned, or an
                    ' empty string when nothing is selected; in editable style the typed text is
                    ' returned.
                    If ComboBox.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList Then
                        If ComboBox.SelectedIndex >= 0 Then
                            Return CStr(ComboBox.SelectedItem.DataRow)
                        Else
                            Return String.Empty
                        End If
                    Else
                        Return ComboBox.Text
                    End If

                Case DataTypes.StringComboMulti
                    ' Checked values are joined with line breaks and the trailing break is
                    ' trimmed, so {"A","B"} gives "A", a newline, then "B".
                    Dim values As Object() = ComboBoxMulti.CheckedValues
                    If values Is Nothing Then Return ""
                    Dim str As String = ""
                    For Each obj As Object In values
                        Dim s As String = CStr(obj)
                        str &= s & Environment.NewLine
                    Next
                    Return str.Trim()

                Case DataTypes.StringHierarchy
                    ' return the string of Id's
                    If lastIds Is Nothing Then
                        Return ""
                    End If
                    ' Returns the ids picked in the hierarchy as 32-digit hex strings without
                    ' hyphens, separated by commas.
                    Return String.Join(",", lastIds.Select(Function(x) x.ToString("n")).ToArray())

                Case DataTypes.StringHyperlink, DataTypes.String, DataTypes.Email
                    Return TextBox.Text

                Case DataTypes.Date
                    ' The date is read from the text box and rewritten in DataFormat; text that
                    ' fails to parse yields an empty string.
                    Dim inp As String = TextBox.Text
                    Dim outDate As Date
                    If Not String.IsNullOrEmpty(inp) AndAlso DateTime.TryParse(inp, outDate) Then
                        Return outDate.ToString(DataFormat)
                    End If
                    Return ""
                ' The remaining types are numeric. Text is parsed, with the percentage flag for
                ' percentages, and formatted with DataFormat; a parse failure or an exception
                ' yields an empty string.
                Case Else
                    Dim valStr As String
                    Try
                        Dim val As Double?
                        If dataType = DataTypes.Percentage Then
                            val = UserFieldsHelper.TryGetDoubleValue(TextBox.Text, True)
                        Else
                            val = UserFieldsHelper.TryGetDoubleValue(TextBox.Text)
                        End If
                        If val IsNot Nothing Then
                            valStr = val.Value.ToString(DataFormat)
                        Else
                            valStr = ""
                        End If
                    Catch ex As Exception
                        valStr = ""
                    End Try
                    Return valStr
            End Select

        End Get
        Set(value As String)
            ' Clearing the ids first means no earlier selection outlives a new value; for
            ' hierarchies the ids are passed on to GetHierarchicalText along with the value.
            lastIds = Nothing
            Select Case dataType

                Case DataTypes.StringCombo

                    ' An empty value clears the selection.
                    If String.IsNullOrEmpty(value) Then
                        ComboBox.SelectedValue = ""
                        ComboBox.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
                    Else

                        ' check that it exists in list
                        Dim actual As String = ""
                        ' Looks for an item whose bound string equals the value exactly, comparing
                        ' case-sensitively.
                        For Each itm As Janus.Windows.EditControls.UIComboBoxItem In ComboBox.Items
                            If CStr(itm.DataRow) = value Then
                                actual = value
                                Exit For
                            End If
                        Next

                        ' A value missing from the list is put first in a fresh list so stored
                        ' data stays selectable. For example, with the list {"Red","Blue"} and the
                        ' value "Green", the combo shows {"Green","Red","Blue"}.
                        If String.IsNullOrEmpty(actual) Then
                            Dim list As New Generic.List(Of String)
                            list.Add(value)
                            If _comboDropDownValues IsNot Nothing Then
                                list.AddRange(_comboDropDownValues)
                            End If
                            ComboBox.DataSource = list
                            ComboBox.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
                            ComboBox.SelectedValue = value
                        Else
                            ComboBox.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
                            ComboBox.SelectedValue = actual
                        End If

                    End If

                Case DataTypes.StringHierarchy

                    ' Without a field id the hierarchy can't be resolved, so the button is
                    ' disabled and the text is left as it was.
                    If Me.FieldID <> Guid.Empty Then
                        btnShowTreeView.Enabled = True
                        TextBox.Text = UserFieldsHelper.GetHierarchicalText(Me.FieldID, value, lastIds)
                    Else
                        btnShowTreeView.Enabled = False
                    End If

                Case DataTypes.StringComboMulti

                    ' set current value
                    Dim lst As New Generic.List(Of String)
                    If Not String.IsNullOrEmpty(value) Then

                        ' Known drop-down values, compared case-insensitively; blank entries are
                        ' skipped.
                        Dim vals As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
                        Dim dds As IEnumerable = TryCast(ComboBoxMulti.DropDownDataSource, IEnumerable)
                        If dds IsNot Nothing Then
                            For Each dd As Object In dds
                                Dim mv As MultiValue = TryCast(dd, MultiValue)
                                If mv IsNot Nothing Then
                                    Dim val As String = mv.Value
                                    If Not String.IsNullOrEmpty(val) Then
                                        vals.Add(val)
                                    End If
                                End If
                            Next
                        End If

                        ' Splits on any line-break style and drops empty lines.
                        Dim arr As String() = value.Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        For Each a As String In arr

                            Dim aTrimmed As String = a.Trim()
                            ' A line that isn't a known value is split on commas, and each known
                            ' part is added. With known values {"A","B"}, "A,B" adds "A" and "B",
                            ' while "A,X" adds only "A". If no part matches, the whole line is
                            ' kept. When no known values exist, every line is kept.
                            If vals.Any AndAlso Not vals.Contains(aTrimmed) Then

                                ' if the string is one of those comma delimited sets of values, add each individually
                                Dim b As Boolean = False
                                For Each p As String In aTrimmed.Split(","c)
                                    If vals.Contains(p) Then
                                        lst.Add(p)
                                        b = True
                                    End If
                                Next
                                If b Then
                                    aTrimmed = ""
                                End If

                            End If

                            If Not String.IsNullOrEmpty(aTrimmed) Then
                                lst.Add(aTrimmed)
                            End If
                        Next

                    End If
                    ' Replaces the whole checked set, so an empty list unchecks everything.
                    ComboBoxMulti.CheckedItems = MultiValue.GetMultiValueList(lst).ToArray()

                Case DataTypes.String, DataTypes.StringHyperlink, DataTypes.Email

                    TextBox.Text = value

                Case DataTypes.Date
                    ' Dates are shown in the text box in the field's display format.
                    Me.TextBox.Text = UserFieldsHelper.GetViewValue(DataTypes.Date, value, DataFormat)

                Case Else
                    Me.TextBox.Text = UserFieldsHelper.GetViewValue(dataType, value, DataFormat)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The hyperlink button is enabled only while the text box holds a non-blank address.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox.TextChanged
        Select Case dataType
            Case DataTypes.StringHyperlink
                Me.btnShowTreeView.Enabled = Not String.IsNullOrWhiteSpace(TextBox.Text)
        End Select
    End Sub

    Private _fieldValue As FieldValue

    ''' <summary>
    ''' Trims the text, then checks and reformats it by type. String types pass unchecked. Dates and
    ''' numbers are rewritten in DataFormat, and invalid input shows a message and sets e.Cancel so
    ''' focus stays in the box.
    ''' </summary>
    Private Sub TextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox.Validating

        Dim text As String = TextBox.Text.Trim()
        If TextBox.Text <> text Then
            TextBox.Text = text
        End If

        If TextBox.Text.Length > 0 Then
            Select Case dataType

                Case DataTypes.String, _
                     DataTypes.Email, _
                     DataTypes.StringHyperlink, _
                     DataTypes.StringCombo, _
                     DataTypes.StringComboMulti, _
                     DataTypes.StringHierarchy

                Case DataTypes.Date
                    Dim dt As DateTime
                    Dim str As String
                    Try
                        ' DateTime.Parse uses the current culture; a parse failure lands in the
                        ' Catch below.
                        dt = DateTime.Parse(TextBox.Text)
                        str = dt.ToString(DataFormat)
                        If str <> TextBox.Text Then
                            TextBox.Text = str
                        End If
                    Catch ex As Exception
                        WellaBexApp.Show(Me.ParentForm, "Please input correct DateTime value.", WellaBexApp.MessageCaption)
                        e.Cancel = True
                    End Try

                Case Else
                    Dim str As String
                    Try
                        Dim d As Double?
                        If dataType = DataTypes.Percentage Then
                            d = UserFieldsHelper.TryGetDoubleValue(TextBox.Text, True)
                        Else
                            d = UserFieldsHelper.TryGetDoubleValue(TextBox.Text)
                        End If
                        If d IsNot Nothing Then
                            str = d.Value.ToString(DataFormat)
                        Else
                            WellaBexApp.Show(Me.ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
                            e.Cancel = True
                            str = ""
                        End If
                        ' The text is only rewritten when the number was accepted, so rejected
                        ' input stays visible for correction.
                        If Not e.Cancel AndAlso (str <> TextBox.Text) Then
                            TextBox.Text = str
                        End If
                    Catch ex As Exception
                        WellaBexApp.Show(Me.ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
                        e.Cancel = True
                    End Try

            End Select
        End If

        ' The change notification is raised only when validation succeeded.
        If Not e.Cancel Then
            OnValueChanged()
        End If

    End Sub

    Private Sub OnValueChanged()
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox.SelectedIndexChanged
        OnValueChanged()
    End Sub

    Private Sub ComboBoxMulti_CheckedValuesChanged(sender As Object, e As EventArgs) Handles ComboBoxMulti.CheckedValuesChanged
        OnValueChanged()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Re-reads the "Value" binding from its data source, replacing what the editor shows with
        ' the bound value.
        Me.DataBindings("Value").ReadValue()
    End Sub

    ''' <summary>
    ''' Guids chosen in the hierarchy picker; the Value getter builds the stored id string from
    ''' them.
    ''' </summary>
    Private lastIds As Guid()

    ''' <summary>
    ''' For hyperlinks the button opens the typed address; for hierarchies it opens a tree picker
    ''' over the field's named objects.
    ''' </summary>
    Private Sub btnShowTreeView_Click(sender As Object, e As EventArgs) Handles btnShowTreeView.Click
        Select Case dataType
            Case DataTypes.StringHyperlink
                If Not String.IsNullOrWhiteSpace(TextBox.Text) Then
                    ActionHelper.GotoUrl(TextBox.Text, Me.FindForm())
                End If
            Case DataTypes.StringHierarchy
                Dim hierDisplay As New DisplayHierarchyField()

                Dim f As Form = Me.FindForm()
                If f IsNot Nothing AndAlso TypeOf f Is DataForm Then
                    Dim delegatingFilterMode As Boolean = DirectCast(f, DataForm).IsAdvancedSearch
                End If
                hierDisplay.BorderStyle = BorderStyle.FixedSingle
                Dim win As frmDisplayHost = frmDisplayHost.Spawn(hierDisplay, btnShowTreeView)
                ' The tree is loaded from the global cache, keyed by this field's id.
                Dim h As HierarchyNamed(Of NamedObject) = GlobalCache.Instance.GetNamedObjectsAsHierarchy(Me.FieldID)
                hierDisplay.Init(h)
                ' The earlier selection is preselected so the dialog opens with the current
                ' choice.
                If lastIds IsNot Nothing Then hierDisplay.SelectedIds = lastIds
                If win.ShowDialog(Me) = DialogResult.OK Then
                    Dim ids As IEnumerable(Of Guid) = hierDisplay.SelectedIds
                    lastIds = If(ids Is Nothing, Nothing, ids.ToArray())
                    ' Assigning Value to itself lets the getter turn the new ids into the
                    ' comma-separated id string, and the setter then resolves that string into
                    ' display text through GetHierarchicalText.
                    Me.Value = Me.Value
                    ' The limit warning is shown after the selection has already been applied; a
                    ' MaxItems of zero or less means no limit.
                    If lastIds IsNot Nothing AndAlso lastIds.Count > hierDisplay.MaxItems AndAlso hierDisplay.MaxItems > 0 Then
                        MessageBox.Show(win, String.Format("Only {0} values are supported but you selected {1}. Please deselect some values", hierDisplay.MaxItems, lastIds.Count), WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when the numeric editor is active, which tells the FieldValue getter not
    ''' to overwrite Data. An empty editor stores Nothing; otherwise its value is converted with
    ''' CDec.
    ''' </summary>
    Private Function UpdateNumericValue() As Boolean
        If activeEditControl Is txtNumeric Then
            Dim obj As Object = txtNumeric.Value
            If obj Is Nothing Then
                _fieldValue.Numeric = Nothing
            Else
                _fieldValue.Numeric = CDec(obj)
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Keeps the stored numeric part in step with every edit, not only when FieldValue is read.
    ''' </summary>
    Private Sub txtNumeric_ValueChanged(sender As Object, e As EventArgs) Handles txtNumeric.ValueChanged
        UpdateNumericValue()
    End Sub

    ''' <summary>
    ''' True when the picker's format contains an hour letter in either case; for example
    ''' "dd.MM.yyyy HH:mm" gives True and "MMMM dd" gives False.
    ''' </summary>
    Private ReadOnly Property DateTimePartSupported As Boolean
        Get
            Return txtCalendar.CustomFormat.ToUpperInvariant().Contains("H")
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the date picker is active. The stored date drops its time of day
    ''' unless the format shows hours, matching how the FieldValue setter loads it.
    ''' </summary>
    Private Function UpdateDateValue() As Boolean
        If activeEditControl Is txtCalendar Then
            If txtCalendar.IsNullDate Then
                _fieldValue.Date = Nothing
            Else
                If Not DateTimePartSupported Then
                    _fieldValue.Date = txtCalendar.Value.Date
                Else
                    _fieldValue.Date = txtCalendar.Value
                End If
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Keeps the stored date in step with each change in the picker.
    ''' </summary>
    Private Sub txtCalendar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCalendar.ValueChanged
        UpdateDateValue()
    End Sub

End Class
