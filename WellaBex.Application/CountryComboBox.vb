' Wraps a Janus UIComboBox in a plain control that lists either the enabled countries or the
' provinces of one country, taken from GlobalCache named objects. EnsureCombo creates the inner
' combo lazily, on control creation or on the first SelectedCode assignment, and loads it with
' FillItems. CountryCode and EnabledOnly are read only by FillItems, and ProvinceMode picks which
' list it loads, so a change to them takes effect on the next FillItems call. FillItems and the
' drop-down filter both rebuild the items together with dictItems, the key-to-item map that
' SelectedCode reads and writes. Callers see selection changes through the single ValueChanged
' event.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports Janus.Windows.EditControls
Imports Janus.Windows.GridEX.EditControls
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class CountryComboBox
    Inherits Control

    ''' <summary>
    ''' Values must stay below MAX_LENGTH_MAX, so the largest accepted MaxLength is 32766.
    ''' </summary>
    Private Const MAX_LENGTH_MAX As Integer = Short.MaxValue, _
        MAX_LENGTH_DEFAULT As Integer = 32
    Private Dim _maxLength As Integer = MAX_LENGTH_DEFAULT

    Protected WithEvents innerCombo As UIComboBox

    Private Dim _ProvinceMode As Boolean
    Private Dim _CountryCode As String = ""
    Private Dim _EnabledOnly As Boolean
    ''' <summary>
    ''' Maps an item key (the code, or the display text when the code is empty) to its combo item.
    ''' Keys compare case-insensitively under the current culture, so "de" and "DE" find the same
    ''' entry. The map is rebuilt together with innerCombo.Items.
    ''' </summary>
    Private dictItems As New Dictionary(Of String, UIComboBoxItem)(StringComparer.CurrentCultureIgnoreCase)
    ''' <summary>
    ''' Enabled countries or provinces from the last FillItems, in cache order; the drop-down filter
    ''' rebuilds the list from this array.
    ''' </summary>
    Private allItems As NamedObject()

    <Browsable(False), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedIndex As Integer
        Get
            Return innerCombo.SelectedIndex
        End Get
        Set(value As Integer)
            Dim oldIndex As Integer = innerCombo.SelectedIndex
            innerCombo.SelectedIndex = value

            ' Raised even when the assigned index equals the current one; a change raises it
            ' through SelectedIndexChanged.
            If innerCombo.SelectedIndex = oldIndex Then
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    <DefaultValue(MAX_LENGTH_DEFAULT)>
    Public Property MaxLength As Integer
        Get
            Return _maxLength
        End Get
        Set(value As Integer)
            ' Accepts 1 to 32766; zero, negatives and 32767 throw. The value reaches an existing
            ' text box here, and EnsureCombo applies it to a box created later.
            If value <= 0 OrElse value >= MAX_LENGTH_MAX Then
                Throw New ArgumentOutOfRangeException
            End If
            _maxLength = value

            If Not innerCombo Is Nothing AndAlso Not innerCombo.TextBox Is Nothing Then
                innerCombo.TextBox.MaxLength = value
            End If
        End Set
    End Property

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        ' Builds the child once the control is created; the SelectedCode setter also calls
        ' EnsureCombo, so a code can be assigned before this point.
        EnsureCombo()
    End Sub

    Private Sub EnsureCombo()
        If innerCombo Is Nothing Then
            ' Focus should land on the inner combo rather than on this container.
            TabStop = False
            innerCombo = New UIComboBox()
            innerCombo.Dock = DockStyle.Fill
            innerCombo.TextBox.MaxLength = _maxLength
            Controls.Add(innerCombo)
            ' Exceptions from loading are discarded, so the combo is still added, possibly with an
            ' empty list.
            Try
                FillItems()
            Catch e As Exception

            End Try
        End If

    End Sub

    <DefaultValue(False)>
    Public Property ProvinceMode As Boolean
        Get
            Return _ProvinceMode
        End Get
        Set(value As Boolean)
            _ProvinceMode = value
        End Set
    End Property
    <DefaultValue("")> _
    Public Property CountryCode As String
        Get
            Return _CountryCode
        End Get
        Set(value As String)
            _CountryCode = value
        End Set
    End Property
    <DefaultValue(False)>
    Public Property EnabledOnly As Boolean
        Get
            Return _EnabledOnly
        End Get
        Set(value As Boolean)
            _EnabledOnly = value
        End Set
    End Property

    ''' <summary>
    ''' In province mode, loads the provinces whose SourceID equals the chosen country code;
    ''' otherwise it loads all enabled countries. It returns before clearing the existing items when
    ''' there is no combo, or in province mode when neither CountryCode nor the default country code
    ''' is set.
    ''' </summary>
    Public Sub FillItems()
        Dim dbCountryCode As String
        If innerCombo Is Nothing Then
            Exit Sub
        End If

        If ProvinceMode Then
            dbCountryCode = CountryCode
            
            If String.IsNullOrEmpty(dbCountryCode) Then
                ' An empty CountryCode falls back to the default country code.
                dbCountryCode = NamedObject.DefaultCountryCode
                If String.IsNullOrEmpty(dbCountryCode) Then
                    Exit Sub
                End If
            End If
            allItems = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.ProvinceID).
                Where(Function(x) x.Enabled).ToArray()
        Else
            allItems = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CountryID).
                Where(Function(x) x.Enabled).ToArray()
            dbCountryCode = Nothing
        End If

        innerCombo.Items.Clear()
        dictItems.Clear()

        Dim useCodeInCombo As Boolean = False
        ' The country's XmlCountryInfo decides whether province items display their code instead
        ' of their name. An unknown country code leaves the names shown.
        If ProvinceMode Then
            Dim dbCountry As NamedObject = GlobalCache.Instance.GetNamedObjects(ObjectTypeID.CountryID).
                Where(Function(x) String.Equals(x.Code, dbCountryCode, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault()
            If Not dbCountry Is Nothing Then
                Dim countryInfo As New XmlCountryInfo
                dbCountry.ReadData(countryInfo)
                useCodeInCombo = countryInfo.UseCodeInCombo
            End If
        End If

        ' Items are sorted by Order and then by upper-cased name, so items with equal Order appear
        ' alphabetically regardless of case.
        For Each dbItem As NamedObject In allItems.Where(Function(x) x.Enabled).OrderBy(Function(x) x.Order).
            ThenBy(Function(x) x.Name.ToUpper())
            If EnabledOnly AndAlso Not dbItem.Enabled Then
                Continue For
            End If
            If ProvinceMode AndAlso Not String.Equals(dbItem.SourceID, dbCountryCode, StringComparison.CurrentCultureIgnoreCase) Then
                Continue For
            End If
            Dim key As String = dbItem.Code
            Dim displayText As String
            If useCodeInCombo AndAlso Not String.IsNullOrEmpty(key) Then
                displayText = key
            Else
                displayText = dbItem.Name
            End If
            ' Items without a code are keyed by their display text, and SelectedCode then returns
            ' that text.
            If String.IsNullOrEmpty(key) Then
                key = displayText
            End If

            ' Keys are unique ignoring case, so of two items with the same key only the first in
            ' sort order is kept.
            If Not dictItems.ContainsKey(key) Then
                Dim item As New UIComboBoxItem(displayText, key)
                dictItems.Add(key, item)
                innerCombo.Items.Add(item)
            End If
        Next

        ' If nothing is selected after the clear, the current SelectedCode is reselected when it
        ' matches a key. In province mode SelectedCode is then the typed text.
        If Me.SelectedIndex < 0 AndAlso Not String.IsNullOrEmpty(Me.SelectedCode) AndAlso
                dictItems.ContainsKey(SelectedCode) Then
            innerCombo.SelectedItem = dictItems(SelectedCode)
        End If
    End Sub

    <Browsable(False)>
    Public ReadOnly Property IsMatch As Boolean
        Get
            ' False only when the combo exists, has items and nothing is selected, meaning typed
            ' text matched no entry. An empty list or an uncreated combo counts as a match. The
            ' nonzero Items.Count serves directly as the Boolean condition.
            If Not innerCombo Is Nothing AndAlso
                    innerCombo.SelectedIndex < 0 AndAlso innerCombo.Items.Count Then
                Return False
            End If
            Return True
        End Get
    End Property

    <Browsable(False), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedCode As String
        Get
            ' Returns Nothing before the combo exists. With no selection, province mode returns
            ' the typed text, so an unlisted province still comes back as a code; other modes
            ' return an empty string.
            If innerCombo Is Nothing Then
                Return Nothing
            ElseIf innerCombo.SelectedItem Is Nothing Then
                If ProvinceMode Then
                    Return Text
                End If
                Return ""
            End If
            Return innerCombo.SelectedItem.Value
        End Get
        Set(ByVal value As String)
            EnsureCombo()
            If String.IsNullOrEmpty(value) Then
                innerCombo.SelectedItem = Nothing
            ElseIf dictItems.ContainsKey(value) Then
                If innerCombo.SelectedItem IsNot dictItems(value) Then
                    innerCombo.SelectedItem = dictItems(value)
                End If
            ElseIf ProvinceMode Then
                If Text <> value Then
                    Text = value
                End If
            Else
                ' In other modes an unknown code becomes a new item and is registered in
                ' dictItems. Assigning the same code again then selects this item instead of
                ' adding another.
                Dim cbItem As New UIComboBoxItem(value)
                dictItems.Add(value, cbItem)
                innerCombo.Items.Add(cbItem)
                innerCombo.SelectedItem = cbItem
            End If
        End Set
    End Property
    Public Property AllowText As Boolean

    ''' <summary>
    ''' The window caption is never Nothing, though Text may be: Mono's windowing takes the caption from Text.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If cp.Caption Is Nothing Then cp.Caption = ""
            Return cp
        End Get
    End Property

    <Browsable(False), Bindable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String
        Get
            ' Province mode and AllowText return whatever is typed. Otherwise only a selected
            ' item's text counts, so typed text that matched nothing reads as Nothing.
            If innerCombo Is Nothing Then
                Return Nothing
            ElseIf ProvinceMode OrElse AllowText Then
                Return innerCombo.Text
            ElseIf innerCombo.SelectedItem Is Nothing Then
                Return Nothing
            Else
                Return innerCombo.SelectedItem.Text
            End If
        End Get
        Set(ByVal value As String)
            If innerCombo Is Nothing Then
                Exit Property
            End If
            ' Text that equals an item's display text, ignoring case, selects that item: "france"
            ' selects "France".
            For Each cbItem As UIComboBoxItem In innerCombo.Items
                If String.Equals(cbItem.Text, value, StringComparison.CurrentCultureIgnoreCase) Then
                    innerCombo.SelectedItem = cbItem
                    Exit Property
                End If
            Next
            ' Without a match, the text is kept only in free-text modes, and an empty value also
            ' clears the selection through SelectedCode.
            If ProvinceMode OrElse AllowText Then
                innerCombo.Text = value
                If String.IsNullOrEmpty(value) Then
                    Me.SelectedCode = value
                End If
            End If
        End Set
    End Property

    Public Event ValueChanged As EventHandler

    Private lastFiltered As Boolean
    ''' <summary>
    ''' Just before the list opens, moves the countries whose names contain the typed filter to the
    ''' top, then a separator, then the rest. Province lists are never reordered.
    ''' </summary>
    Private Sub innerCombo_DroppingDown(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles innerCombo.DroppingDown
        If ProvinceMode OrElse allItems Is Nothing Then
            Exit Sub
        End If

        Dim Filter As String = innerCombo.Text
        Dim originalText As String = Filter
        ' When everything after the caret is selected, as auto-completion leaves it, only the part
        ' before the caret filters. For text "Germany" with the caret at 3 and 4 characters
        ' selected, 4 = 7 - 3, so the filter is "ger". A caret at 0 means no filter; otherwise the
        ' whole text is used.
        If innerCombo.TextBox.SelectionStart > 0 AndAlso
                innerCombo.TextBox.SelectionLength = Filter.Length - innerCombo.TextBox.SelectionStart Then
            Filter = Filter.Substring(0, innerCombo.TextBox.SelectionStart)
        ElseIf innerCombo.TextBox.SelectionStart = 0 Then
            Filter = Nothing
        End If

        Dim itemSource As IEnumerable(Of NamedObject) = allItems.AsEnumerable()
        Dim filtered As Boolean = False
        If Not String.IsNullOrEmpty(Filter) Then
            Filter = Filter.ToLower()
            Dim Matching As NamedObject() = itemSource.
                Where(Function(x) x.Name.ToLower().Contains(Filter)).ToArray()
            ' A single match or none does not count as filtered, and the list keeps its plain
            ' order.
            If Matching.Count() > 1 Then
                Dim ReOrdered As New List(Of NamedObject)(Matching)
                ' Nothing marks where the loop below inserts the separator.
                ReOrdered.Add(Nothing)
                ReOrdered.AddRange(itemSource.Except(Matching))
                itemSource = ReOrdered
                filtered = True
            End If
        End If

        ' Rebuilds only when this drop-down or the previous one was filtered. A filtered list must
        ' be put back to the plain one, and two plain drop-downs in a row skip the rebuild.
        If Not lastFiltered AndAlso Not filtered Then
            Exit Sub
        End If
        lastFiltered = filtered
        dictItems.Clear()
        innerCombo.Items.Clear()
        For Each country As NamedObject In itemSource
            If country Is Nothing Then
                Dim separatorItem As New UIComboBoxItem()
                separatorItem.IsSeparator = True
                innerCombo.Items.Add(separatorItem)
            Else
                ' Display text is always the name, and the key falls back to the name when the
                ' code is empty, which matches the keys FillItems builds in country mode.
                Dim cbItem As New UIComboBoxItem(country.Name, country.Code)
                Dim cbKey As String = If(String.IsNullOrEmpty(country.Code), country.Name, country.Code)
                If Not cbKey Is Nothing AndAlso Not dictItems.ContainsKey(cbKey) Then
                    dictItems.Add(cbKey, cbItem)
                End If
                innerCombo.Items.Add(cbItem)
                ' The item whose name equals the full typed text, ignoring case, is selected again
                ' after the rebuild.
                If Not originalText Is Nothing AndAlso
                        String.Equals(country.Name, originalText, StringComparison.CurrentCultureIgnoreCase) Then
                    innerCombo.SelectedItem = cbItem
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Forwards each index change of the inner combo as ValueChanged; the SelectedIndex setter
    ''' raises it for an unchanged index.
    ''' </summary>
    Private Sub innerCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles innerCombo.SelectedIndexChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub
End Class
