' Holds one custom-field value as a FieldValue in _fieldData, which has a text part, a numeric
' part and a date part, and exposes it three ways: as the string Data, as the typed DateData and
' NumericData, and as the whole Value. The public setters compare the new value with the stored
' one, call PropertyHasChanged and then FireDataChanged. Loading goes through ReadFieldValue and
' SetFieldValue instead, which skip change tracking and run only the OnFieldDataChanged hook. The
' group-edit methods combine the value with values from other objects through GetReplaceData, and
' the field metadata such as FieldType comes from the subclass.
Imports System.Globalization
Imports Csla.Data
Imports WellaBex.CommonData

<Serializable()> _
Partial Public MustInherit Class DetailDataBase(Of T As {Csla.BusinessBase(Of T), ICslaTransition})
    Inherits CslaBusinessBase(Of T)
    Implements ILegacyDetailData, IDescriptorInfo, IBusinessDetailData(Of T), IExtendedDescriptorInfo, IFieldWithDescription, IExtendedField

    ''' <summary>
    ''' Raised by FireDataChanged after a real change, and deferred while SuspendDataChanged is set.
    ''' </summary>
    Public Event DataChanged As DataChangedEventHandler

    ''' <summary>
    ''' A source that implements IExtendedField passes its whole FieldValue, including the date and
    ''' numeric parts; any other source passes only its string Data.
    ''' </summary>
    Public Sub ImportData(ByVal source As ILegacyDetailData) Implements ILegacyDetailData.ImportData
        Dim extended As IExtendedField = TryCast(source, IExtendedField)
        If extended IsNot Nothing Then
            Value = extended.Value
        Else
            Me.Data = source.Data
        End If
    End Sub

    ''' <summary>
    ''' The Notes column is read through a lambda, so it is read only when SetFieldValue needs it;
    ''' excludeNotes skips the Notes column entirely.
    ''' </summary>
    Protected Sub ReadFieldValue(ByVal dr As SafeDataReader, Optional ByVal excludeNotes As Boolean = False)
        Dim funcNotes As Func(Of String)
        If excludeNotes Then
            funcNotes = Nothing
        Else
            funcNotes = Function() dr.GetString("Notes")
        End If
        SetFieldValue(dr.GetString("Data"), DataExtensions.GetNullDecimal(dr, "NumericData"), DataExtensions.GetNullDateTime(dr, "DateData"), funcNotes)
    End Sub

    ''' <summary>
    ''' Writes straight to _fieldData with no PropertyHasChanged call and no DataChanged event; only
    ''' the OnFieldDataChanged hook runs.
    ''' </summary>
    Protected Sub SetFieldValue(ByVal data As String, ByVal numericData As Decimal?, ByVal dateData As Date?, ByVal funcNotes As Func(Of String))
        _fieldData.Data = data
        _fieldData.Numeric = numericData
        _fieldData.Date = dateData
        ' Notes is a fallback for memo and rich-text fields only: for example, a memo row with an
        ' empty Data column and Notes "abc" gives Data "abc", while a non-empty Data column is
        ' always kept.
        If funcNotes IsNot Nothing AndAlso String.IsNullOrEmpty(_fieldData.Data) Then
            Dim dbFieldType As DAL.DatabaseFieldTypes = UserFieldsHelper.GetDatabaseFieldType(FieldType)
            If dbFieldType.HasFlag(DAL.DatabaseFieldTypes.Memo) OrElse dbFieldType.HasFlag(DAL.DatabaseFieldTypes.RichText) Then
                _fieldData.Data = funcNotes()
            End If
        End If
        OnFieldDataChanged()
    End Sub

    ''' <summary>
    ''' Replaces the whole value at once, with the same lack of change tracking as the overload
    ''' above.
    ''' </summary>
    Protected Sub SetFieldValue(ByVal data As FieldValue)
        _fieldData = data
        OnFieldDataChanged()
    End Sub

    Public Property Value() As FieldValue Implements IExtendedField.Value
        Get
            Return _fieldData
        End Get
        Set(ByVal newValue As FieldValue)
            ' Each property setter below records its own change, but while the event is suspended,
            ' DataChanged is raised at most once, from the Finally block, and only if at least one
            ' part changed. A Nothing in Data is stored as "".
            Try
                SuspendDataChanged = True
                Me.Data = newValue.Data
                DateData = newValue.Date
                NumericData = newValue.Numeric
            Finally
                SuspendDataChanged = False
            End Try
        End Set
    End Property

    ''' <summary>The value under the name the screens read and set (same as Value).</summary>
    Public Property FieldValue() As FieldValue
        Get
            Return Value
        End Get
        Set(ByVal newValue As FieldValue)
            Value = newValue
        End Set
    End Property

    ''' <summary>The id of the detail field this value belongs to (same as FieldId), as the screens match details across objects.</summary>
    Public ReadOnly Property DetailFieldId() As Guid
        Get
            Return FieldId
        End Get
    End Property

    Public Property DateData() As Date?
        Get
            Return _fieldData.Date
        End Get
        Set(ByVal newValue As Date?)
            ' Nothing is compared as Date.MinValue, so changing between Nothing and Date.MinValue
            ' is not recorded as a change.
            If _fieldData.Date.GetValueOrDefault(Date.MinValue) <> newValue.GetValueOrDefault(Date.MinValue) Then
                _fieldData.Date = newValue
                PropertyHasChanged("DateData")
                FireDataChanged()
            End If
        End Set
    End Property

    Public Property NumericData() As Decimal?
        Get
            Return _fieldData.Numeric
        End Get
        Set(ByVal newValue As Decimal?)
            ' Nothing is compared as Decimal.MinValue, so changing between Nothing and
            ' Decimal.MinValue is not recorded as a change.
            If _fieldData.Numeric.GetValueOrDefault(Decimal.MinValue) <> newValue.GetValueOrDefault(Decimal.MinValue) Then
                _fieldData.Numeric = newValue
                PropertyHasChanged("NumericData")
                FireDataChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting this back to False raises any DataChanged event that was deferred while it was True.
    ''' </summary>
    Private Property SuspendDataChanged() As Boolean
        Get
            Return _suspendDataChanged
        End Get
        Set(ByVal newValue As Boolean)
            _suspendDataChanged = newValue
            If Not newValue AndAlso _needFireDataChanged Then
                _needFireDataChanged = False
                FireDataChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' OnFieldDataChanged runs on every change, even while the event is suspended; only the event
    ''' itself is deferred.
    ''' </summary>
    Protected Sub FireDataChanged()
        OnFieldDataChanged()
        If SuspendDataChanged Then
            _needFireDataChanged = True
        Else
            RaiseEvent DataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' A missing detail is treated as an empty value.
    ''' </summary>
    Private Shared Function GetFieldValue(ByVal detail As DetailDataBase(Of T)) As FieldValue
        If detail Is Nothing Then
            Return FieldValue.Empty
        End If
        Return detail.Value
    End Function

    Public Sub ReplaceValueForGroupEditMerge(ByVal newDetail As DetailDataBase(Of T), ByVal defDetail As DetailDataBase(Of T))
        ReplaceValueForGroupEditMerge(GetFieldValue(newDetail), GetFieldValue(defDetail))
    End Sub

    ''' <summary>
    ''' Does nothing when both the new value and the default value are empty, so untouched fields
    ''' keep their current value.
    ''' </summary>
    Public Sub ReplaceValueForGroupEditMerge(ByVal newValue As FieldValue, ByVal defValue As FieldValue)
        If newValue.HasNonEmptyValue OrElse defValue.HasNonEmptyValue Then
            Dim replaceData As FieldValue? = GetReplaceData(newValue, defValue)
            If replaceData.HasValue Then
                Value = replaceData.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' A null or empty string gives an empty array, and empty entries are dropped.
    ''' </summary>
    Private Shared Function GetSplit(ByVal t As String, ByVal sep As String) As String()
        If String.IsNullOrEmpty(t) Then
            Return New String() {}
        End If
        Return t.Split(New String() {sep}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Multi-select types are merged item by item using their separator; every other type is
    ''' replaced as a whole value. A return of Nothing means the current value is left alone.
    ''' </summary>
    Private Function GetReplaceData(ByVal newValue As FieldValue, ByVal defaultValue As FieldValue?) As FieldValue?
        Dim separator As String
        Select Case FieldType
            Case "DropDownMultiSelect"
                separator = Environment.NewLine
            Case "HierarchicalMultiSelect"
                separator = ","
            Case Else
                separator = Nothing
        End Select

        If Not String.IsNullOrEmpty(separator) Then
            Dim currentItems As String() = GetSplit(Value.Data, separator)
            Dim newItems As String() = GetSplit(newValue.Data, separator)
            Dim resultItems As String()
            ' Without a default value, only the items that the current and the new value share are
            ' kept: current "A,B" and new "B,C" give "B".
            If Not defaultValue.HasValue Then
                resultItems = currentItems.Intersect(newItems).ToArray()
            Else
                Dim defaultItems As String() = GetSplit(defaultValue.Value.Data, separator)
                ' If both the default and the new value have no items, the current value stays as
                ' it is.
                If defaultItems.Length = 0 AndAlso newItems.Length = 0 Then
                    Return Nothing
                End If
                ' Takes the union of the current and new items, then drops the items the default
                ' had that the new value lacks. Example: current A,B, new B,C, default A,B gives
                ' the union A,B,C minus A, which is B,C.
                resultItems = currentItems.Union(newItems).Except(defaultItems.Except(newItems)).Distinct().ToArray()
            End If
            ' Sorting makes the joined result independent of item order, and an empty join is
            ' stored as Nothing.
            Array.Sort(resultItems)
            Dim joined As String = String.Join(separator, resultItems)
            If String.IsNullOrWhiteSpace(joined) Then
                joined = Nothing
            End If
            Return New FieldValue With {.Data = joined}
        End If

        ' For single values without a default, a mismatch clears the value to Empty and a match
        ' leaves the value unchanged.
        If Not defaultValue.HasValue Then
            If Not Value.Equals(newValue) Then
                Return FieldValue.Empty
            End If
            Return Nothing
        End If

        ' With a default, the new value replaces the current one when either the new or the
        ' default value is non-empty.
        If newValue.HasNonEmptyValue OrElse defaultValue.Value.HasNonEmptyValue Then
            Return newValue
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty current value stays empty; a new value without data clears the current one;
    ''' otherwise the two are reduced to what they have in common.
    ''' </summary>
    Public Sub ReplaceValueForGroupEditPrepare(ByVal newValue As FieldValue)
        If Value.HasValue Then
            If Not newValue.HasValue Then
                Value = FieldValue.Empty
            Else
                Dim replaceData As FieldValue? = GetReplaceData(newValue, Nothing)
                If replaceData.HasValue Then
                    Value = replaceData.Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Null and "" are treated as the same value: the getter never returns Nothing, and the setter
    ''' stores Nothing as "".
    ''' </summary>
    Public Property Data() As String Implements ILegacyDetailData.Data
        Get
            Dim result As String = _fieldData.Data
            If result Is Nothing Then
                Return ""
            End If
            Return result
        End Get
        Set(ByVal newValue As String)
            If newValue Is Nothing Then
                newValue = String.Empty
            End If
            If _fieldData.Data <> newValue Then
                _fieldData.Data = newValue
                PropertyHasChanged("Data")
                FireDataChanged()
            End If
        End Set
    End Property

    Protected Overridable Sub OnFieldDataChanged()
    End Sub

    ''' <summary>
    ''' The first entry is always a blank choice. The rest come from splitting on CR and LF with
    ''' blank lines dropped and each item trimmed: "A\r\nB " gives "", "A", "B".
    ''' </summary>
    Public ReadOnly Property FieldDropDownValues() As List(Of String) Implements ILegacyDetailData.FieldDropDownValues
        Get
            Dim values As New List(Of String)
            values.Add("")
            Dim valuesString As String = FieldDropDownValuesString
            If Not String.IsNullOrEmpty(valuesString) Then
                For Each item As String In valuesString.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    values.Add(item.Trim())
                Next
            End If
            Return values
        End Get
    End Property

    Public ReadOnly Property DetailKey() As String Implements IBusinessDetailData.DetailKey
        Get
            Return FieldId.ToString()
        End Get
    End Property

    ''' <summary>
    ''' While loading, this returns the raw string. In explicit custom-field mode the whole typed
    ''' value is converted; otherwise only the string Data is converted.
    ''' </summary>
    Public ReadOnly Property FormattedData() As Object Implements IBusinessDetailData.FormattedData
        Get
            If IsLoading Then
                Return Value.Data
            End If
            If ConnectionManager.CustomFieldsExplicit Then
                Return UserFieldsHelper.GetObjValue(FieldType, Value, FieldId)
            End If
            Return UserFieldsHelper.GetObjValue(FieldType, Me.Data, FieldId)
        End Get
    End Property

    Public Overridable ReadOnly Property IsLoading() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function DropDownValues() As String() Implements IExtendedDescriptorInfo.DropDownValues
        Return FieldDropDownValues.ToArray()
    End Function

    Public ReadOnly Iterator Property FieldAliases() As IEnumerable(Of String)
        Get
            Yield FieldName
        End Get
    End Property

    Public ReadOnly Property StrongType() As DAL.DatabaseFieldTypes
        Get
            Return UserFieldsHelper.GetDatabaseFieldType(Me)
        End Get
    End Property

    Public ReadOnly Property FieldInfo() As IExtendedDescriptorInfo Implements IExtendedField.FieldInfo
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property FormattedValue() As String
        Get
            Return UserFieldsHelper.GetViewValue(FieldType, FieldFormat, Value, FieldId)
        End Get
    End Property

    ''' <summary>
    ''' In explicit mode, the object is converted into a FieldValue for the field type. Otherwise it
    ''' is stored as a current-culture string, and Nothing is stored as "".
    ''' </summary>
    Public Property UntypedValue() As Object
        Get
            Return UserFieldsHelper.GetObjValue(FieldType, Value, FieldId)
        End Get
        Set(ByVal newValue As Object)
            If ConnectionManager.CustomFieldsExplicit Then
                Value = UserFieldsHelper.GetCommonValue(FieldType, newValue, FieldId)
            ElseIf newValue Is Nothing Then
                Me.Data = Nothing
            Else
                Me.Data = Convert.ToString(newValue, CultureInfo.CurrentCulture)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Private explicit implementation of IContainsFieldValue that forwards to Value.
    ''' </summary>
    Private ReadOnly Property ContainsFieldValue_Value() As FieldValue Implements IContainsFieldValue.Value
        Get
            Return Value
        End Get
    End Property

    Public ReadOnly Property Descriptor() As IDescriptorInfo
        Get
            Return Me
        End Get
    End Property

End Class
