' Defines value wrappers that pair a stored value with fixed display text, so grids and formatters
' show the text while equality, hashing and sorting use the value. FormattableGuids holds a set of
' Guids, usually parsed from a comma-separated string, and keeps a serialized key and optional
' sort indices. Its nested Formatter and Comparer turn ids into names and sort mixed column
' values. FormattableMultichoice does the same for a list of strings, where any overlap counts as
' a match. FormattableComparableValue and FormattableValue forward equality to a wrapped object,
' and every IFormattable.ToString here ignores the format and returns the stored text.
Imports Csla
Imports WellaBex.DataLayer
Imports WellaBex.CommonData.Objects
Imports System.Collections
Imports System.Linq
Imports WellaBex.CommonData.MetaData

''' <summary>
''' All fields are ReadOnly and set only by the private constructor, so instances come from Create
''' or Parse.
''' </summary>
<Serializable()> Public Structure FormattableGuids
    Implements IFormattable, IComparable(Of FormattableGuids), IComparable(Of String), IComparable

    Private ReadOnly _valueStr As String
    Private ReadOnly _value() As Guid
    ''' <summary>
    ''' Per-position keys that Comparer checks before falling back to text; Create and Parse both
    ''' leave them Nothing.
    ''' </summary>
    Private ReadOnly _sortIndices As Integer()
    Private ReadOnly fmt As String


    Public Shared Function Create(value As WellaBex.NameWithId) As FormattableGuids
        ' Wraps one named id: a one-element array, with the name as display text.
        Dim res As New FormattableGuids({value.Id}, value.Name, Nothing)
        Return res
    End Function

    ''' <summary>
    ''' Splits on commas, trims trailing whitespace from each piece, and keeps what
    ''' BizUtils.ParseGuid returns, dropping pieces it cannot parse or that throw. The HashSet
    ''' removes repeats, so "a,a" gives one Guid. Null or empty input returns Nothing. Input with no
    ''' valid pieces still returns a value, with an empty array and a Nothing key.
    ''' </summary>
    Public Shared Function Parse(value As Object, fmt As String) As FormattableGuids?
        Dim str = CStr(value)
        If Not String.IsNullOrEmpty(str) Then
            Dim items = str.Split(","c)
            If items.Any Then
                Dim guids As New HashSet(Of Guid)
                For Each item In items
                    Try
                        Dim parsedGuid As Guid? = BizUtils.ParseGuid(item.TrimEnd())
                        If parsedGuid.HasValue Then
                            guids.Add(parsedGuid.Value)
                        End If
                    Catch ex As Exception
                    End Try
                Next
                Dim res As New FormattableGuids(guids.ToArray, fmt, Nothing)
                Return res
            End If
        End If
        Return Nothing
    End Function

    Public Function GetValue() As Guid()
        ' Returns a copy, so callers cannot change the stored Guids behind the key computed in the
        ' constructor.
        Return DirectCast(_value.Clone, Guid())
    End Function

    ''' <summary>
    ''' The serialized form is each Guid in "n" format (32 hex digits, no hyphens), joined by
    ''' commas in array order. Two Guids give a 65-character string. Nothing or an empty array
    ''' gives Nothing, and CompareTo works from this string.
    ''' </summary>
    Private Sub New(value() As Guid, format As String, sortIndices() As Integer)
        _value = value
        If value IsNot Nothing AndAlso value.Any Then
            _valueStr = String.Join(",", value.Select(Function(x) x.ToString("n")).ToArray)
        Else
            _valueStr = Nothing
        End If
        Me.fmt = format
        Me._sortIndices = sortIndices
    End Sub

    Private Overloads Function ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
        Return fmt
    End Function

    Public Overrides Function ToString() As String
        Return fmt
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR is order-independent, which matches Equals ignoring Guid order. A missing or empty
        ' array hashes to 0.
        If _valueStr Is Nothing Then
            Return 0
        Else
            Return _value.Aggregate(0, Function(h, g) h Xor g.GetHashCode)
        End If
    End Function

    Public Function Contains(obj As Object) As Boolean
        Return False
    End Function

    Public Shared Operator =(ByVal value1 As FormattableGuids, ByVal value2 As FormattableGuids) As Boolean
        Return value1.Equals(value2)
    End Operator

    Public Shared Operator <>(ByVal value1 As FormattableGuids, ByVal value2 As FormattableGuids) As Boolean
        Return Not value1.Equals(value2)
    End Operator

    Public Overrides Function Equals(obj As Object) As Boolean
        ' A single Guid matches only a one-element value. An array or another FormattableGuids
        ' matches when lengths agree and every Guid here appears there, in any order; {A,B} equals
        ' {B,A}. Display text is ignored, and any other type gives False.
        Dim x() As Guid
        If TypeOf (obj) Is Guid Then
            Return Me._value.Count = 1 AndAlso Me._value(0).Equals(DirectCast(obj, Guid))
        ElseIf TypeOf obj Is Guid() Then
            x = DirectCast(obj, Guid())
        ElseIf TypeOf obj Is FormattableGuids Then
            x = DirectCast(obj, FormattableGuids).GetValue()
        Else
            x = Nothing
        End If

        Return x IsNot Nothing AndAlso x.Length = _value.Length AndAlso _value.Intersect(x).Count = _value.Length
    End Function

    Public ReadOnly Property SerializedValue As String
        Get
            Return _valueStr
        End Get
    End Property

    ''' <summary>
    ''' Compares serialized keys case-insensitively, so the Guids' array order affects the result,
    ''' unlike in Equals.
    ''' </summary>
    Private Function CompareToSame(ByVal other As FormattableGuids) As Integer Implements System.IComparable(Of FormattableGuids).CompareTo
        Return String.Compare(_valueStr, other._valueStr, True)
    End Function

    Private Function CompareToString(ByVal other As String) As Integer Implements System.IComparable(Of String).CompareTo
        Return String.Compare(_valueStr, other, True)
    End Function

    Private Function GetText() As String
        ' Falls back to the serialized key, so unlabeled values still sort by something.
        If Not String.IsNullOrEmpty(fmt) Then
            Return fmt
        End If
        Return _valueStr
    End Function

    ''' <summary>
    ''' Walks the sort indices over the shorter length and returns the first difference: {1,4}
    ''' against {1,2} gives 1. If either side has no indices or all shared positions tie ({3}
    ''' against {3,0}), the case-insensitive text comparison decides.
    ''' </summary>
    Private Function CompareAsText(ByVal other As FormattableGuids) As Integer
        If Me._sortIndices IsNot Nothing AndAlso other._sortIndices IsNot Nothing Then
            For i = 0 To Math.Min(Me._sortIndices.Length, other._sortIndices.Length) - 1
                Dim c = Me._sortIndices(i).CompareTo(other._sortIndices(i))
                If c <> 0 Then
                    Return c
                End If
            Next
        End If
        Return String.Compare(GetText(), other.GetText(), True)
    End Function

    ''' <summary>
    ''' A FormattableGuids or String compares with the key case-insensitively. Nothing gives 0 only
    ''' when the key is also Nothing. A Guid is equal when it is one of the values, otherwise this
    ''' sorts after it, as it does after DBNull. Other types compare the key with their ToString,
    ''' case-sensitively.
    ''' </summary>
    Private Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
        If TypeOf (obj) Is FormattableGuids Then
            Return Me.CompareToSame(DirectCast(obj, FormattableGuids))
        ElseIf TypeOf (obj) Is String Then
            Return Me.CompareToString(CStr(obj))
        ElseIf obj Is Nothing Then
            Return String.Compare(_valueStr, Nothing)
        ElseIf TypeOf obj Is Guid Then
            If _value IsNot Nothing AndAlso _value.Contains(DirectCast(obj, Guid)) Then
                Return 0
            Else
                Return 1
            End If
        ElseIf TypeOf obj Is DBNull Then
            Return 1
        Else
            Return String.Compare(_valueStr, obj.ToString)
        End If
    End Function

    ''' <summary>
    ''' Name lookup built from known values, keyed by each value's first Guid, so ids inside other
    ''' values can show those values' text.
    ''' </summary>
    Public Class Formatter
        Inherits CustomFormatterBase

        Private _allValues As New Dictionary(Of Guid, FormattableGuids)

        Public Sub New(values As IEnumerable(Of FormattableGuids))
            ' Each value needs at least one Guid and a distinct first Guid: First throws on an
            ' empty array and Dictionary.Add throws on a repeated key.
            For Each v In values
                _allValues.Add(v.GetValue.First, v)
            Next
        End Sub

        ''' <summary>
        ''' Other argument types are parsed from their string form with empty display text. A value
        ''' with its own text returns that text. Otherwise each Guid becomes the known value's text,
        ''' or the Guid formatted with format1, and the texts are sorted case-insensitively and
        ''' comma-joined. Example: X known as "Beta" and Y known as "Alpha" give "Alpha,Beta". With
        ''' no Guids, the result is arg.ToString, or "" for Nothing.
        ''' </summary>
        Public Overrides Function Format(format1 As String, arg As Object, formatProvider As System.IFormatProvider) As String
            Dim value As FormattableGuids?
            If TypeOf arg Is FormattableGuids Then
                value = CType(arg, FormattableGuids)
            Else
                value = FormattableGuids.Parse(Convert.ToString(arg), "")
            End If
            If value.HasValue Then
                With value.Value
                    If Not String.IsNullOrEmpty(.fmt) Then
                        Return .fmt
                    End If

                    Dim guids = .GetValue
                    If guids IsNot Nothing AndAlso guids.Length > 0 Then
                        Dim texts As New List(Of String)
                        For Each g In guids
                            If _allValues.ContainsKey(g) Then
                                texts.Add(_allValues(g).ToString(format1, formatProvider))
                            Else
                                texts.Add(g.ToString(format1, formatProvider))
                            End If
                        Next
                        texts.Sort(StringComparer.OrdinalIgnoreCase)
                        Return String.Join(",", texts)
                    End If
                End With
            End If

            If arg IsNot Nothing Then
                Return arg.ToString
            Else
                Return ""
            End If
        End Function
    End Class

    ''' <summary>
    ''' DBNull sorts after everything and two DBNulls tie. Two FormattableGuids use CompareAsText.
    ''' Otherwise whichever side is IComparable decides, with the sign flipped when only y is. If
    ''' neither is, the result is 0.
    ''' </summary>
    Public Class Comparer
        Implements IComparer

        Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
            If TypeOf x Is DBNull Then
                If TypeOf y Is DBNull Then
                    Return 0
                Else
                    Return 1
                End If
            ElseIf TypeOf y Is DBNull Then
                Return -1
            ElseIf TypeOf (x) Is FormattableGuids AndAlso TypeOf (y) Is FormattableGuids Then
                Return DirectCast(x, FormattableGuids).CompareAsText(DirectCast(y, FormattableGuids))
            ElseIf TypeOf x Is IComparable Then
                Return DirectCast(x, IComparable).CompareTo(y)
            ElseIf TypeOf y Is IComparable Then
                Return -DirectCast(y, IComparable).CompareTo(x)
            Else
                Return 0
            End If
        End Function
    End Class
End Structure

''' <summary>
''' Equality means sharing any entry, compared case-insensitively in the current culture.
''' GetHashCode returns 1 for every instance, so values that overlap always share a hash.
''' </summary>
<Serializable()> Friend Structure FormattableMultichoice
    Implements IFormattable, IComparable

    Private _Values() As String
    Private fmt As String

    Public ReadOnly Property Values() As String()
        Get
            Return _Values
        End Get
    End Property

    Public Sub New(ByVal v() As String, ByVal f As String)
        ' The caller's array is stored and trimmed in place, so the caller sees the trimmed
        ' entries; a Nothing array or entry throws.
        _Values = v
        For i As Integer = 0 To v.Length - 1
            _Values(i) = _Values(i).Trim()
        Next
        fmt = f
    End Sub

    Private Overloads Function ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
        Return fmt
    End Function

    Public Overrides Function ToString() As String
        Return fmt
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return 1
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim x() As String
        ' A string matches when it equals any entry. An array or another multichoice matches when
        ' at least one entry is shared: {"Red","Blue"} equals "blue" and also {"green","BLUE"}.
        If TypeOf (obj) Is String Then
            Return Values.Contains(CStr(obj), StringComparer.CurrentCultureIgnoreCase)
        ElseIf TypeOf obj Is String() Then
            x = DirectCast(obj, String())
        ElseIf TypeOf obj Is FormattableMultichoice Then
            x = DirectCast(obj, FormattableMultichoice).Values
        Else
            x = Nothing
        End If

        Return x IsNot Nothing AndAlso Values.Intersect(x, StringComparer.CurrentCultureIgnoreCase).Any
    End Function

    ''' <summary>
    ''' Compares the display text with the other object's ToString, culture-sensitively and
    ''' case-sensitively; Nothing counts as "".
    ''' </summary>
    Private Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
        If obj IsNot Nothing Then
            Return fmt.CompareTo(obj.ToString)
        Else
            Return fmt.CompareTo("")
        End If
    End Function

    Public Class Formatter
        Implements IFormatProvider, ICustomFormatter

        Private _allValues() As String

        Public Sub New(values As IEnumerable)
            _allValues = values.OfType(Of Object).Where(Function(x) x IsNot Nothing).Select(Function(x) x.ToString).Distinct.ToArray
        End Sub

        Public Function GetFormat(formatType As System.Type) As Object Implements System.IFormatProvider.GetFormat
            ' Returns itself only for ICustomFormatter requests, so this one object can be passed
            ' as the provider to String.Format.
            If formatType Is GetType(ICustomFormatter) Then
                Return Me
            Else
                Return Nothing
            End If
        End Function

        Public Function Format(format1 As String, arg As Object, formatProvider As System.IFormatProvider) As String Implements System.ICustomFormatter.Format
            If arg IsNot Nothing Then
                ' Trims Environment.NewLine characters from both ends, then replaces each run of
                ' CR and LF with ", ": "A\r\n\r\nB" becomes "A, B".
                Return Text.RegularExpressions.Regex.Replace(arg.ToString.Trim(Environment.NewLine.ToCharArray), "[\n\r]+", ", ")
            Else
                Return ""
            End If
        End Function
    End Class
    ''' <summary>
    ''' When either side is a multichoice, a shared entry, or a plain value equal to one entry,
    ''' gives 0. Otherwise display texts compare case-insensitively, and a multichoice on the right
    ''' flips the sign. Any exception yields 0.
    ''' </summary>
    Public Class Comparer
        Implements IComparer

        Private Shared Function Compare(x As FormattableMultichoice, y As Object) As Integer
            Dim obj1 = x
            If TypeOf y Is FormattableMultichoice Then
                Dim obj2 = CType(y, FormattableMultichoice)
                If obj1.Values.Intersect(obj2.Values, StringComparer.CurrentCultureIgnoreCase).Any Then
                    Return 0
                Else
                    Return [String].Compare(obj1.fmt, obj2.fmt, StringComparison.CurrentCultureIgnoreCase)
                End If
            Else
                Dim obj2 = GetStringValue(y)
                If obj1.Values.Contains(obj2, StringComparer.CurrentCultureIgnoreCase) Then
                    Return 0
                Else
                    Return [String].Compare(obj1.fmt, obj2, StringComparison.CurrentCultureIgnoreCase)
                End If
            End If
        End Function

        Private Shared Function GetStringValue(y As Object) As String
            If TypeOf y Is String Then
                Return CStr(y)
            ElseIf y Is Nothing Then
                ' Nothing becomes "", so comparisons always receive a string.
                Return ""
            Else
                Return y.ToString()
            End If
        End Function

        Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                If TypeOf x Is FormattableMultichoice Then
                    Return Compare(CType(x, FormattableMultichoice), y)
                ElseIf TypeOf y Is FormattableMultichoice Then
                    Return -Compare(CType(y, FormattableMultichoice), x)
                Else
                    Return [String].Compare(GetStringValue(x), GetStringValue(y), StringComparison.CurrentCultureIgnoreCase)
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class
End Structure

''' <summary>
''' Displays fmt but hashes, equates and orders by the wrapped IComparable, unwrapping another
''' instance so the two inner values meet directly. Example: 2 and 10 shown as "2" and "10" sort
''' numerically.
''' </summary>
<Serializable()> Public Structure FormattableComparableValue
    Implements IFormattable, IComparable

    Private fmt As String
    Private comparableValue As IComparable

    Public Sub New(v As IComparable, f As String)
        fmt = f
        comparableValue = v
    End Sub

    Public Overrides Function ToString() As String
        Return fmt
    End Function
    Private Function DoToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
        Return fmt
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return comparableValue.GetHashCode()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return comparableValue.Equals(If(TypeOf obj Is FormattableComparableValue, DirectCast(obj, FormattableComparableValue).comparableValue, obj))
    End Function

    Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
        Return comparableValue.CompareTo(If(TypeOf obj Is FormattableComparableValue, DirectCast(obj, FormattableComparableValue).comparableValue, obj))
    End Function
End Structure

''' <summary>
''' Displays fmt while equality and hashing follow the wrapped object; it has no ordering.
''' </summary>
<Serializable()> Public Structure FormattableValue
    Implements IFormattable
    Private Value As Object
    Private fmt As String
    Private comparableValue As IComparable

    Public Sub New(ByVal v As Object, ByVal f As String)
        Value = v
        fmt = f
    End Sub

    Public Overrides Function ToString() As String
        Return fmt
    End Function
    Private Function DoToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
        Return fmt
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Value.GetHashCode()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return Value.Equals(If(TypeOf obj Is FormattableValue, DirectCast(obj, FormattableValue).Value, obj))
    End Function

End Structure
