' Describes a currency display format whose parts are each optional: symbol, decimal separator,
' decimal places, positive pattern and negative pattern. It is serialized as attributes of a "C"
' XML element and stored as the application's default currency in an option value. The nullable
' numeric parts cannot be XML attributes directly, so hidden integer twins carry them, with -1
' standing for "not set". Reading the default deserializes the stored XML. Writing it serializes
' the value, saves the option, applies the format to the current thread's culture and refreshes
' the global cache.
Option Explicit On
Option Strict On

Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports WellaBex.CommonData

<Serializable()> _
<XmlRoot("C")> _
Public Structure CurrencyFormat

#Region " Fields "

  Private _Symbol As String
  ''' <summary>
  ''' Nothing means "keep the culture's own value"; the same holds for the other Nullable fields and
  ''' for a null or empty string field.
  ''' </summary>
  Private _DecimalPlaces As System.Nullable(Of Integer)
  Private _DecimalSeparator As String
  Private _PositivePattern As System.Nullable(Of Integer)
  Private _NegativePattern As System.Nullable(Of Integer)

#End Region

#Region " Properties "
  ' symbol string (e.g. USD $, CHF SwF, euro, ...): attribute named "S"
  <XmlAttribute("S")> _
  Public Property Symbol() As String
    Get
      Return _Symbol
    End Get
    Set(ByVal value As String)
      _Symbol = value
    End Set
  End Property
  ' decimal places (2): attribute named "DP"
  <XmlIgnore()> _
  Public Property DecimalPlaces() As System.Nullable(Of Integer)
    Get
      Return _DecimalPlaces
    End Get
    Set(ByVal value As System.Nullable(Of Integer))
      _DecimalPlaces = value
    End Set
  End Property
  <XmlAttribute("DP")> _
  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
  Public Property DecimalPlacesXml() As Integer
    Get
      ' An unset value is written to XML as -1; for example, DecimalPlaces Nothing gives DP="-1",
      ' while 2 gives DP="2".
      Return Me.DecimalPlaces.GetValueOrDefault(-1)
    End Get
    Set(ByVal value As Integer)
      ' Any negative number read back, not only -1, clears the value, so DP="-1" round-trips to
      ' Nothing.
      If value < 0 Then
        Me.DecimalPlaces = Nothing
      Else
        Me.DecimalPlaces = value
      End If
    End Set
  End Property
  ' decimal separator (.): attribute named "DS"
  <XmlAttribute("DS")> _
  Public Property DecimalSeparator() As String
    Get
      Return _DecimalSeparator
    End Get
    Set(ByVal value As String)
      _DecimalSeparator = value
    End Set
  End Property
  ' positive currency pattern (0): attribute named "PP"
  <XmlIgnore()> _
  Public Property PositivePattern() As System.Nullable(Of Integer)
    Get
      Return _PositivePattern
    End Get
    Set(ByVal value As System.Nullable(Of Integer))
      _PositivePattern = value
    End Set
  End Property
  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
  <XmlAttribute("PP")> _
  Public Property PositivePatternXml() As Integer
    Get
      ' Uses the same -1 convention as DecimalPlacesXml; NegativePatternXml follows it too.
      Return Me.PositivePattern.GetValueOrDefault(-1)
    End Get
    Set(ByVal value As Integer)
      If value < 0 Then
        Me.PositivePattern = Nothing
      Else
        Me.PositivePattern = value
      End If
    End Set
  End Property
  ' negative currency pattern (2): attribute named "NP"
  <XmlIgnore()> _
  Public Property NegativePattern() As System.Nullable(Of Integer)
    Get
      Return _NegativePattern
    End Get
    Set(ByVal value As System.Nullable(Of Integer))
      _NegativePattern = value
    End Set
  End Property
  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
  <XmlAttribute("NP")> _
  Public Property NegativePatternXml() As Integer
    Get
      Return Me.NegativePattern.GetValueOrDefault(-1)
    End Get
    Set(ByVal value As Integer)
      If value < 0 Then
        Me.NegativePattern = Nothing
      Else
        Me.NegativePattern = value
      End If
    End Set
  End Property
  Public Shared Property DefaultCurrency() As CurrencyFormat
    Get
      ' Stored XML that is missing, empty or unparseable falls through to a new CurrencyFormat
      ' with every part unset, because any exception from deserialization is caught;
      ' SetUiCultureFormat then changes nothing with that value.
      Dim dOption As COptionValue = GlobalCache.Instance.GetOption(PROP_DEFAULT_CURRENCY)
      If Not String.IsNullOrEmpty(dOption.ValueString) Then
        Try
          Dim xs As New XmlSerializer(GetType(CurrencyFormat))
          Using reader As New StringReader(dOption.ValueString)
            Return CType(xs.Deserialize(reader), CurrencyFormat)
          End Using
        Catch
        End Try
      End If
      Return New CurrencyFormat
    End Get
    Set(ByVal value As CurrencyFormat)
      Dim dOption As New WellaBex.DataLayer.TOption
      dOption.ID = PROP_DEFAULT_CURRENCY
      dOption.ValueType = DAL.DatabaseFieldTypes.longstring
      Dim xs As New XmlSerializer(GetType(CurrencyFormat))
      Using writer As New StringWriter
        Dim XmlSett As New XmlWriterSettings
        ' The XML declaration is left out, so the stored option string holds only the "C" element.
        XmlSett.OmitXmlDeclaration = True
        Using xw As XmlWriter = XmlWriter.Create(writer, XmlSett)
          xs.Serialize(xw, value)
          dOption.ValueString = writer.ToString
        End Using
      End Using
      ' The database write comes first; if it throws, neither the thread culture nor the cache is
      ' changed.
      dOption.Update()
      value.SetUiCultureFormat()
      WellaBex.BusinessLayer.GlobalCache.Update(dOption)
    End Set
  End Property

#Region " SetUiCultureFormat "

  Public Sub SetUiCultureFormat()
    ' Starts from a fresh, writable culture for the current LCID with user overrides enabled, so
    ' any part left unset keeps the culture's and the user's regional value.
    Dim expectedCI As New CultureInfo(CultureInfo.CurrentCulture.LCID, True)
    If Not String.IsNullOrEmpty(_Symbol) Then
      expectedCI.NumberFormat.CurrencySymbol = _Symbol
    End If
    If Not String.IsNullOrEmpty(_DecimalSeparator) Then
      expectedCI.NumberFormat.CurrencyDecimalSeparator = _DecimalSeparator
    End If
    If _DecimalPlaces IsNot Nothing Then
      expectedCI.NumberFormat.CurrencyDecimalDigits = _DecimalPlaces.Value
    End If
    If _PositivePattern IsNot Nothing Then
      expectedCI.NumberFormat.CurrencyPositivePattern = _PositivePattern.Value
    End If
    If _NegativePattern IsNot Nothing Then
      expectedCI.NumberFormat.CurrencyNegativePattern = _NegativePattern.Value
    End If
    ' Only the calling thread's CurrentCulture changes, and it governs currency ("C") formatting
    ' on that thread; other threads keep their culture.
    System.Threading.Thread.CurrentThread.CurrentCulture = expectedCI
  End Sub

#End Region

#End Region

#Region " Constants "

  ''' <summary>
  ''' Option identifier under which the default currency XML is stored and looked up in the global
  ''' cache.
  ''' </summary>
  Private Shared ReadOnly PROP_DEFAULT_CURRENCY As Guid = New Guid("9DDF5B8E-B8CB-4258-8378-AF4FE5868C14")

#End Region

End Structure
