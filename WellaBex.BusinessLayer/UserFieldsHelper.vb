' Converts custom field values between stored text, typed objects and display strings, and reads
' and writes settings kept in user defined field records. A field's legacy data type string is
' first mapped by GetDatabaseFieldType, and that mapping picks the branch in the view, database
' and object conversions and in DatabaseFieldMatchRule. Settings are read from the list held by
' GlobalCache. Each setter saves a record and then calls RefreshUserFields, which asks the cache
' to reload the list. Number parsing runs through TryGetDoubleValue, which falls back to a
' culture-built pattern when plain parsing fails.
Imports WellaBex.CommonData
Imports System.Text.RegularExpressions
Imports System.Text.regularExpressions.RegexOptions
Imports WellaBex.DAL
Imports WellaBex.Services
Imports WellaBex.GCF

Public Class UserFieldsHelper
  ''' <summary>
  ''' These separators and the symbol are read once, when the type initializes, from the culture
  ''' current at that moment. A later change of thread culture does not rebuild regParse.
  ''' </summary>
  Private Shared decimalSeparator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
  Private Shared groupSeparator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
  Private Shared currencySymbol As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol
  ''' <summary>
  ''' Matches an optional minus, an optional currency symbol, digits, groups and an optional decimal
  ''' part. Escaped spaces become \s so whitespace group separators also match. Under en-US it reads
  ''' as -?[$]?\d+(,\d+)*(\.\d+)? and pulls "$1,234.50" out of "Total: $1,234.50 USD".
  ''' </summary>
  Private Shared regParse As New Regex(String.Format("-?[{0}]?\d+({1}\d+)*({2}\d+)?", currencySymbol, Regex.Escape(groupSeparator).Replace("\ ", "\s"), Regex.Escape(decimalSeparator).Replace("\ ", "\s")), Compiled)

  Public Shared ReadOnly Property UserDefinedFields() As UserDefinedFieldList
    Get
      ' Passes False, whereas RefreshUserFields passes True after every save.
      Return GlobalCache.Instance.GetUserDefinedFieldList(False)
    End Get
  End Property

  Public Shared Property RequireExplicitSharedPermissionMode As CommonData.RequireExplicitSharedPermissionMode
    Get
      ' The setting is stored as an invariant integer string in the record's Name, for example
      ' "2".
      Dim value = GetUserDefinedValue(UserDefinedFieldId.RequireExplicitSharedPermissionMode)

      Dim num As Integer
      If Not String.IsNullOrEmpty(value) AndAlso Integer.TryParse(value, num) Then
        ' The parsed integer is returned as the enum value. Missing or non-numeric text falls
        ' through to None.
        Return num
      End If

      'Return default
      Return CommonData.RequireExplicitSharedPermissionMode.None
    End Get
    Set(ByVal value As CommonData.RequireExplicitSharedPermissionMode)
      SetUserDefinedValue(UserDefinedFieldId.RequireExplicitSharedPermissionMode, CInt(value).ToString("0", Globalization.CultureInfo.InvariantCulture))
    End Set
  End Property

  ''' <summary>
  ''' Enum.Parse accepts either a member name or a numeric string. SetUserDefinedValueEnum writes
  ''' the name, so the two round-trip.
  ''' </summary>
  Public Shared Function GetUserDefinedValueEnum(Of T As New)(ByVal id As UserDefinedFieldId) As T
    Try
      Dim value = GetUserDefinedValue(id)
      If Not String.IsNullOrEmpty(value) Then
        Return CType(System.Enum.Parse(GetType(T), value), T)
      End If
    Catch
      ' A parse failure yields New T, the type's default value.
      Return New T
    End Try
    ' An empty or missing value also returns the default of T.
    Return Nothing
  End Function

  Public Shared Sub SetUserDefinedValueEnum(Of T)(ByVal id As UserDefinedFieldId, ByVal value As T)
    SetUserDefinedValue(id, value.ToString)
  End Sub

  ''' <summary>
  ''' Settings live in the Name property of the record whose id matches. Nothing comes back when
  ''' either the list or the record is absent.
  ''' </summary>
  Public Shared Function GetUserDefinedValue(ByVal id As UserDefinedFieldId) As String
    Dim udfList As UserDefinedFieldList = UserDefinedFields
    If udfList IsNot Nothing Then
      Dim field = UserDefinedFields.FirstOrDefault(Function(x) x.UserDefinedFieldId = id)
      If field IsNot Nothing Then
        Return field.Name
      End If
    End If
    Return Nothing
  End Function
  Public Shared Function GetUserDefinedValueWithDefault(ByVal id As UserDefinedFieldId) As String
    Dim retVal As String = GetUserDefinedValue(id)
    ' Blank values for these three ids fall back to one-letter prefixes. Every other id returns
    ' its raw value, which may be Nothing.
    If id = UserDefinedFieldId.Quotes_Number AndAlso String.IsNullOrWhiteSpace(retVal) Then
      retVal = "Q"
    ElseIf id = UserDefinedFieldId.Sale AndAlso String.IsNullOrWhiteSpace(retVal) Then
      retVal = "S"
    ElseIf id = UserDefinedFieldId.OpportunityTitle AndAlso String.IsNullOrWhiteSpace(retVal) Then
      retVal = "O"
    End If
    Return retVal
  End Function

  ''' <summary>
  ''' Writes to the record at baseId plus offset, so one base id can address a run of consecutive
  ''' records. The alias goes into DropDownValues, and a missing record is created before saving.
  ''' </summary>
  Public Shared Sub SetUserDefinedValue(ByVal baseId As UserDefinedFieldId, ByVal offset As Integer, ByVal value As String, ByVal [alias] As String)
    Dim id As Integer = baseId + offset
    Dim udf As UserDefinedField = UserDefinedField.GetUserDefinedField(id)
    If udf Is Nothing Then
      udf = UserDefinedField.NewUserDefinedField(id)
    End If
    udf.Name = value
    udf.DropDownValues = [alias]
    udf.Save()
    RefreshUserFields()
  End Sub

  Public Shared Sub SetUserDefinedValue(ByVal id As UserDefinedFieldId, ByVal value As String)
    Dim udf As UserDefinedField = UserDefinedField.GetUserDefinedField(id)
    ' A new record is also created when the lookup returns one with a different id, so the value
    ' is never written onto another setting's record.
    If udf Is Nothing OrElse udf.UserDefinedFieldId <> id Then
      udf = UserDefinedField.NewUserDefinedField(id)
    End If
    udf.Name = value
    udf.Save()
    ' Reloads the cached list so GetUserDefinedValue reads from a fresh fetch.
    RefreshUserFields()
  End Sub

  Public Shared Function DatabaseFieldMatchRule([field] As IDescriptorInfo) As UserDefinedFieldMatchRule
    ' This check must come first, because GetDatabaseFieldType maps DropDown and DropDownDependent
    ' to Text. That mapping would otherwise give Contains instead of Exact.
    If [field].DataType = "DropDown" OrElse [field].DataType = "DropDownDependent" Then Return UserDefinedFieldMatchRule.Exact
    Dim fieldType = GetDatabaseFieldType([field])
    Select Case fieldType
      Case DatabaseFieldTypes.Link, DatabaseFieldTypes.DropDownMultiSelect, DatabaseFieldTypes.Text
        Return UserDefinedFieldMatchRule.Contains
      Case DatabaseFieldTypes.HierarchicalMultiSelect
        Return UserDefinedFieldMatchRule.ContainsAny
      Case DatabaseFieldTypes.WholeNumber, DatabaseFieldTypes.Currency, DatabaseFieldTypes.Numeric, DatabaseFieldTypes.Percentage
        Return UserDefinedFieldMatchRule.NumericRange
      Case DatabaseFieldTypes.DateTime
        Return UserDefinedFieldMatchRule.Date
      Case Else
        Return UserDefinedFieldMatchRule.Exact
    End Select
  End Function

  Public Shared Function GetDatabaseFieldType(ByVal field As IDescriptorInfo) As DatabaseFieldTypes
    Return GetDatabaseFieldType(field.DataType)
  End Function

  Public Shared Function GetDatabaseFieldType(ByVal legacyDataType As String) As DatabaseFieldTypes
    ' A Nothing type string throws here. "DropDownDependent" is cut to "DropDown" and then maps to
    ' Text.
    If legacyDataType.EndsWith("Dependent") Then
      ' getting rid of "Dependent" suffix, because currently it's ignored by UI too
      legacyDataType = legacyDataType.Substring(0, legacyDataType.Length - "Dependent".Length)
    End If
    Select Case legacyDataType
      Case "Text"
        Return DatabaseFieldTypes.Text
      Case "DropDown"
        Return DatabaseFieldTypes.Text
      Case "DropDownMultiSelect"
        Return DatabaseFieldTypes.DropDownMultiSelect
      Case "DateTime"
        Return DatabaseFieldTypes.DateTime
      Case "Percent"
        Return DatabaseFieldTypes.Percentage
      Case "Currency"
        Return DatabaseFieldTypes.Currency
      Case "HierarchicalMultiSelect", "GuidMultiLine"
        Return DatabaseFieldTypes.HierarchicalMultiSelect
      Case "ForeignID"
        Return DatabaseFieldTypes.ForeignId
      Case "Link"
        Return DatabaseFieldTypes.Link
      Case "Integer"
        Return DatabaseFieldTypes.WholeNumber
      ' Any unrecognised type string, including "Number", is treated as Numeric.
      Case Else
        Return DatabaseFieldTypes.Numeric
    End Select
  End Function

  Public Shared Function CreateDatabaseFieldInfo(ByVal descriptorInfo As IExtendedDescriptorInfo) As DatabaseFieldInfo
    Return CreateDatabaseFieldInfo(descriptorInfo.FieldId, descriptorInfo.Name, descriptorInfo.DataType, descriptorInfo.DataFormat, descriptorInfo.DropDownValues)
  End Function

  Public Shared Function CreateDatabaseFieldInfo(ByVal id As Guid, ByVal caption As String, ByVal dataType As String, ByVal dataFormat As String, ByVal values As IEnumerable(Of String)) As DatabaseFieldInfo
    Dim fieldType = GetDatabaseFieldType(dataType)
    ' Name is the id in "n" format, 32 hex digits with no hyphens. That is the same form
    ' GetViewValue parses with Guid.TryParseExact.
    Return New DatabaseFieldInfo() With _
    {
        .Name = id.ToString("n"),
        .Caption = caption,
        .Format = dataFormat,
        .FieldType = fieldType,
        .Id = id
    }
  End Function

  Public Shared Sub RefreshUserFields()
    GlobalCache.Instance.GetUserDefinedFieldList(True)
  End Sub

  ''' <summary>
  ''' ids is assigned only when value is non-empty, otherwise it keeps what the caller passed in. It
  ''' collects every non-empty parsed id, including ids that don't resolve to a name. For "a,b",
  ''' where a resolves to "North" and b is unknown, ids holds both ids and the text is "North".
  ''' </summary>
  Public Shared Function GetHierarchicalText(ByVal fieldID As Guid, ByVal value As String, ByRef ids() As Guid) As String
    Dim hierarchy = GlobalCache.Instance.GetNamedObjectsAsHierarchy(fieldID)

    Dim viewValue As New System.Text.StringBuilder
    If Not String.IsNullOrEmpty(value) Then
      Dim idl As New List(Of Guid)
      For Each s As String In value.Split(","c)
        Try
          Dim id As Guid = BizUtils.ParseGuid(s).GetValueOrDefault()
          If id <> Guid.Empty Then
            idl.Add(id)
            Dim o As NamedObject = hierarchy.GetByID(id)
            If o IsNot Nothing Then
              If viewValue.Length > 0 Then
                viewValue.Append(","c)
              End If
              viewValue.Append(o.Name)
            End If
          End If
        Catch
        End Try
      Next
      ids = idl.ToArray
    End If

    ' When no id resolves to a name, the raw stored text is shown instead of an empty string.
    If viewValue.Length = 0 Then
      Return value
    End If
    Return viewValue.ToString
  End Function

  Public Shared Function GetViewValue(ByVal dataType As DataTypes, ByVal value As String, ByVal dataFormat As String) As String
    If String.IsNullOrEmpty(value) Then
      Return ""
    End If

    Select Case dataType
      Case DataTypes.DateTime
        Dim dtValue As Date
        Try
          ' Tries general parsing in the current culture and then the invariant culture, then
          ' exact parsing against dataFormat in both. The first success wins, and the result is
          ' re-rendered with dataFormat.
          If Not (Date.TryParse(value, dtValue) _
          OrElse Date.TryParse(value, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtValue) _
          OrElse _
          Date.TryParseExact(value, dataFormat, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, dtValue) _
          OrElse Date.TryParseExact(value, dataFormat, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dtValue)) Then
            Return ""
          End If
        Catch ex As Exception
          'Failing to convert does not warrant exception anymore.
          Return ""
        End Try
        Return dtValue.ToString(dataFormat)
      Case DataTypes.DropDownMultiSelect
        'return as is, comma separated list
        Return value.Replace(Environment.NewLine, ", ")
      Case DataTypes.DropDown
        Return value
      Case DataTypes.Text
        Return value
      Case DataTypes.HierarchicalMultiSelect
        ' Hierarchical values need the field's hierarchy, which this overload does not get. The
        ' string overload routes them to GetHierarchicalText instead.
        Throw New NotSupportedException()
      Case Else
        Dim numVal As Double?
        Try
          ' Percent text is divided by 100 before formatting. For example, "15" with format "0%"
          ' becomes 0.15 and then "15%". Unparsable text ends as "".
          numVal = TryGetDoubleValue(value, dataType = DataTypes.Percent)
        Catch
        End Try
        If numVal IsNot Nothing Then
          Return numVal.Value.ToString(dataFormat)
        End If
    End Select
    Return ""
  End Function

  Public Shared Function GetViewValue(ByVal _dataType As String, ByVal _dataFormat As String, ByVal value As FieldValue, ByVal fieldID As Guid) As String
    Dim dataType As DatabaseFieldTypes = UserFieldsHelper.GetDatabaseFieldType(_dataType)
    ' HasFlag is true for any type whose enum value contains the DateTime bits, and likewise for
    ' Numeric below. When custom fields are not explicit, non-empty Data text takes priority over
    ' the typed Date or Numeric part.
    If dataType.HasFlag(DatabaseFieldTypes.DateTime) Then
      If Not ConnectionManager.CustomFieldsExplicit AndAlso Not String.IsNullOrEmpty(value.Data) Then
        Return value.Data
      End If
      If value.Date IsNot Nothing Then
        Return value.Date.Value.ToString(_dataFormat)
      Else
        Return ""
      End If
    ElseIf dataType.HasFlag(DatabaseFieldTypes.Numeric) Then
      If Not ConnectionManager.CustomFieldsExplicit AndAlso Not String.IsNullOrEmpty(value.Data) Then
        Return value.Data
      End If
      If value.Numeric IsNot Nothing Then
        Return value.Numeric.Value.ToString(_dataFormat)
      Else
        Return ""
      End If
    ElseIf dataType = DatabaseFieldTypes.HierarchicalMultiSelect Then
      If value.Data IsNot Nothing Then
        Dim ss() As String = value.Data.Split(","c)
        Dim s2 As New List(Of String)
        Dim h As Hierarchy(Of NamedObject) = Nothing
        For Each s As String In ss
          Dim s2i As String = s
          Dim _id As Guid
          ' The hierarchy is loaded lazily, only when the first element parses as an "n" format
          ' Guid. Elements that don't parse or don't resolve are kept as they are.
          If Guid.TryParseExact(s, "n", _id) Then
            If h Is Nothing Then
              h = GlobalCache.Instance.GetNamedObjectsAsHierarchy(fieldID)
            End If
            Dim o As NamedObject = h.GetByID(_id)
            If o IsNot Nothing Then
              s2i = h.AsFormattableGuids(o).ToString
            End If
          End If
          s2.Add(s2i)
        Next
        Return String.Join(",", s2)
      End If
    ElseIf dataType = DatabaseFieldTypes.DropDownMultiSelect Then
      If Not String.IsNullOrWhiteSpace(value.Data) Then
        'return as is, comma separated list
        Dim returnAsIs = True
        If returnAsIs Then
          ' Strips leading and trailing CR and LF characters, then turns each run of line breaks
          ' into ", ". For example, "A\r\nB\r\n" becomes "A, B".
          Return Regex.Replace(value.Data.Trim(Environment.NewLine.ToCharArray), _
            "[\n\r]+", ", ")
        End If
      End If
    End If
    ' Every other type, and a hierarchical value with Nothing Data, returns the Data text
    ' unchanged.
    Return value.Data
  End Function
  Public Shared Function GetViewValue(ByVal _dataType As String, ByVal _dataFormat As String, ByVal value As String, ByVal fieldID As Guid) As String
    If String.IsNullOrEmpty(value) OrElse String.IsNullOrEmpty(_dataType) Then
      Return value
    End If
    If String.IsNullOrEmpty(_dataFormat) Then
      _dataFormat = ""
    End If
    Dim dataType As DatabaseFieldTypes = UserFieldsHelper.GetDatabaseFieldType(_dataType)
    Select Case dataType
      ' DropDown also lands here, because GetDatabaseFieldType maps it to Text.
      Case DatabaseFieldTypes.Link, DatabaseFieldTypes.ForeignId, DatabaseFieldTypes.Text
        Return value
    End Select
    If dataType = DatabaseFieldTypes.DropDownMultiSelect Then
      Return GetViewValue(DataTypes.DropDownMultiSelect, value, _dataFormat)
    ElseIf dataType = DatabaseFieldTypes.HierarchicalMultiSelect Then
      Dim ids() As Guid = Nothing
      Return GetHierarchicalText(fieldID, value, ids)
    ElseIf dataType = DatabaseFieldTypes.DateTime Then
      Return GetViewValue(DataTypes.DateTime, value, _dataFormat)
    ElseIf dataType = DatabaseFieldTypes.Percentage Then
      Return GetViewValue(DataTypes.Percent, value, _dataFormat)
    Else
      ' Currency, WholeNumber, Numeric and unrecognised types are all formatted as plain numbers.
      Return GetViewValue(DataTypes.Number, value, _dataFormat)
    End If
  End Function
  Public Shared Function GetDbValue(ByVal [dataType] As String, ByVal value As String) As String
    If String.IsNullOrWhiteSpace(value) Then
      Return ""
    End If

    Select Case GetDatabaseFieldType([dataType])
      Case DatabaseFieldTypes.Text, DatabaseFieldTypes.Link, DatabaseFieldTypes.ForeignId, DatabaseFieldTypes.DropDownMultiSelect, DatabaseFieldTypes.HierarchicalMultiSelect
        ' Text-like values are cut to their first 4000 characters. Longer input is silently
        ' truncated.
        If value IsNot Nothing AndAlso value.Length > 4000 Then
          Return value.Substring(0, 4000)
        Else
          Return value
        End If
      Case DatabaseFieldTypes.DateTime
        Dim dtValue As Date
        Try
          ' Parses in the current culture and re-emits the date with the default ToString of that
          ' same culture. Any parse failure stores "".
          dtValue = Date.Parse(value)
        Catch ex As Exception
          Return ""
        End Try
        Return dtValue.ToString
      Case Else
        Dim numVal As Double? = 0
        Try
          ' Percent text is not divided by 100 here. Numbers are normalised through Double, so
          ' "$1,234.50" under en-US is stored as "1234.5".
          numVal = TryGetDoubleValue(value)
        Catch ex As Exception
          Return ""
        End Try
        If numVal IsNot Nothing Then
          Return numVal.Value.ToString
        Else
          Return ""
        End If
    End Select
  End Function

  Public Shared Function GetObjValueDate(ByVal value As String) As Date?
    Return ServiceMap.GetService(Of IFieldValueConverterService)().GetValueDate(value)
  End Function
  ''' <summary>
  ''' The stored form of a typed value (the reverse of GetObjValue): a date or a number also keeps
  ''' its own part, and the text is the database text of the value. Nothing gives an empty value.
  ''' </summary>
  Public Shared Function GetCommonValue(ByVal _dataType As String, ByVal value As Object, ByVal fieldID As Guid) As FieldValue
    Dim result As New FieldValue
    ' Types other than Date and the listed numeric ones, such as String or Byte, fill only Data.
    If value Is Nothing OrElse TypeOf value Is DBNull Then Return result
    If TypeOf value Is Date Then
      result.Date = CDate(value)
    ElseIf TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Short Then
      result.Numeric = Convert.ToDecimal(value, Globalization.CultureInfo.CurrentCulture)
    End If
    ' Data always passes through GetDbValue, so a number is stored both as Numeric and as
    ' normalised text.
    result.Data = GetDbValue(_dataType, Convert.ToString(value, Globalization.CultureInfo.CurrentCulture))
    Return result
  End Function

  Public Shared Function GetObjValue(ByVal _dataType As String, ByVal value As FieldValue, ByVal fieldID As Guid) As Object
    ' The Date part is returned first, then Numeric, then Data.
    If value.Date IsNot Nothing Then
      Return value.Date.Value
    ElseIf value.Numeric IsNot Nothing Then
      Return value.Numeric.Value
    Else
      Return value.Data
    End If
  End Function

  Public Shared Function GetObjValue(ByVal _dataType As String, ByVal value As String, ByVal fieldID As Guid) As Object
    If String.IsNullOrEmpty(value) OrElse String.IsNullOrEmpty(_dataType) Then
      Return value
    End If
    Dim dataType As DatabaseFieldTypes = UserFieldsHelper.GetDatabaseFieldType(_dataType)
    Select Case dataType
      ' Hierarchical values stay as raw id text here, unlike in GetViewValue.
      Case DatabaseFieldTypes.Text, DatabaseFieldTypes.ForeignId, DatabaseFieldTypes.Link, DatabaseFieldTypes.HierarchicalMultiSelect
        Return value
      Case DatabaseFieldTypes.DropDownMultiSelect
        'Idea: this is used in reports when header is grouped by this column. Thus it is desired that multi-line values are threated as single column to prevent duplicate headers.
        Return value.Replace(Environment.NewLine, ", ")
      Case DatabaseFieldTypes.DateTime
        Dim dtValue = GetObjValueDate(value)
        If dtValue IsNot Nothing Then
          Return dtValue
        Else
          ' A value that cannot be converted comes back as an empty string rather than Nothing.
          ' Callers can therefore receive either a typed object or "", and the number branch below
          ' behaves the same way.
          Return ""
        End If
      Case Else
        Dim numVal As Double? = Nothing
        Try
          If dataType = DatabaseFieldTypes.Percentage Then
            ' Percentages are divided by 100 here, so "15" yields 0.15.
            numVal = TryGetDoubleValue(value, True)
          Else
            numVal = TryGetDoubleValue(value)
          End If
        Catch ex As Exception
          Return ""
        End Try
        If numVal IsNot Nothing Then
          Return numVal
        Else
          Return ""
        End If
    End Select
  End Function
  Public Shared Function TryGetDoubleValue(ByVal valueStr As String) As Double?
    Return TryGetDoubleValue(valueStr, False)
  End Function

  Public Shared Function TryGetDoubleValue(ByVal valueStr As String, ByVal modePercent As Boolean) As Double?
    If String.IsNullOrEmpty(valueStr) Then Return Nothing
    Dim singleVal As Double
    ' Plain parsing in the current culture is tried first. The pattern fallback only runs when
    ' that fails.
    If Double.TryParse(valueStr, singleVal) Then
      If modePercent Then
        Return singleVal / 100
      Else
        Return singleVal
      End If
    Else
      'user most probably set custom format manually so try to apply number pattern
      Dim mRes As Match = regParse.Match(valueStr)
      If mRes.Success AndAlso Double.TryParse(mRes.Value.Replace(currencySymbol, ""), singleVal) Then
        If modePercent Then
          Return singleVal / 100
        Else
          Return singleVal
        End If
      End If
    End If
    ' Reached when neither plain parsing nor the pattern yields a number.
    Return Nothing
  End Function

End Class
