' Value type holding the five parts of a contact name in a CContactName, with all formatting and
' parsing handed to a shared IContactNameParser that is looked up once and then cached. Getters
' and setters map straight onto the wrapped data, while Reparse, ParseShortEditableName and
' ParseFullName return new values and leave the current one unchanged. Equality compares all five
' parts, but ordering and Compare work on the list form "Last, First". The ToSearch helpers
' upper-case the parts and strip their spaces so names can be matched loosely.
Imports WellaBex.Core
Imports WellaBex.CommonData

<Serializable()> _
Public Structure ContactName
    Implements IContactNameData, ITextFilterable, IFormattable, IComparable
    ' Structure !
    Private commonData As CContactName
    ''' <summary>
    ''' Shared by every ContactName and filled on first use by the Parser property.
    ''' </summary>
    Private Shared _parser As IContactNameParser
    Public Property FirstName() As String Implements IContactNameData.FirstName
        Get
            Return Me.commonData.FirstName
        End Get
        Set(ByVal value As String)
            Me.commonData.FirstName = value
        End Set
    End Property

    Public Property MiddleName() As String Implements IContactNameData.MiddleName
        Get
            Return Me.commonData.MiddleName
        End Get
        Set(ByVal value As String)
            Me.commonData.MiddleName = value
        End Set
    End Property

    Public Property LastName() As String Implements IContactNameData.LastName
        Get
            Return Me.commonData.LastName
        End Get
        Set(ByVal value As String)
            Me.commonData.LastName = value
        End Set
    End Property

    Public Property PrefixName() As String Implements IContactNameData.Prefix
        Get
            Return Me.commonData.PrefixName
        End Get
        Set(ByVal value As String)
            Me.commonData.PrefixName = value
        End Set
    End Property


    Public Property SuffixName() As String Implements IContactNameData.Suffix
        Get
            Return Me.commonData.SuffixName
        End Get
        Set(ByVal value As String)
            Me.commonData.SuffixName = value
        End Set
    End Property


    ''' <summary>
    ''' Tries a direct name holder first, then asks a contact-data holder for basic fields only; any
    ''' other object, or a holder that returns no data, yields Empty.
    ''' </summary>
    Public Shared Function GetFrom(ByVal businessObject As Object) As ContactName
        Dim nameHolder As IHasContactName = TryCast(businessObject, IHasContactName)
        If nameHolder IsNot Nothing Then Return nameHolder.ContactName
        Dim contactHolder As IHasContactData = TryCast(businessObject, IHasContactData)
        If contactHolder IsNot Nothing Then
            Dim data As IContactData = contactHolder.GetContactData(ContactDataMode.BasicFieldsOnly)
            If data IsNot Nothing Then
                Return data.ContactName
            End If
        End If
        Return ContactName.Empty
    End Function


    Public Function Reparse() As ContactName
        ' The parser receives the current data and its result is wrapped in a new value; this
        ' instance is not changed.
        Dim parsed As CContactName = ContactName.Parser.Reparse(commonData)
        Return New ContactName(parsed)
    End Function

    Public Shared Operator =(ByVal n1 As ContactName, ByVal n2 As ContactName) As Boolean
        ' VB string comparison treats Nothing and an empty string as equal, so a missing part
        ' matches a blank one.
        If n1.FirstName <> n2.FirstName OrElse _
        n1.LastName <> n2.LastName OrElse _
        n1.MiddleName <> n2.MiddleName OrElse _
        n1.PrefixName <> n2.PrefixName OrElse _
        n1.SuffixName <> n2.SuffixName Then
            Return False
        End If
        Return True
    End Operator

    Public Shared Operator <>(ByVal n1 As ContactName, ByVal n2 As ContactName) As Boolean
        ' Exact negation of the equality operator, with the same rule that Nothing equals an empty
        ' string.
        If n1.FirstName = n2.FirstName AndAlso _
           n1.LastName = n2.LastName AndAlso _
           n1.MiddleName = n2.MiddleName AndAlso _
           n1.PrefixName = n2.PrefixName AndAlso _
            n1.SuffixName = n2.SuffixName Then
            Return False
        End If
        Return True
    End Operator

    ''' <summary>
    ''' Implicit conversion to String gives the parser-built full name.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal name As ContactName) As String
        Return name.ToString()
    End Operator
    Public Shared ReadOnly Property Empty() As ContactName
        Get
            ' Returning Nothing from a structure property yields the default value, with
            ' commonData at its default.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            ' Only the first, middle and last parts are checked, and only for Nothing: an empty
            ' string counts as present, and prefix and suffix are ignored.
            Return Me.FirstName Is Nothing AndAlso Me.LastName Is Nothing AndAlso Me.MiddleName Is Nothing
        End Get

    End Property
    Private Shared Function ToSearch(ByVal s As String) As String
        ' Null or empty parts become Nothing; any other part is upper-cased with the invariant
        ' culture and its spaces removed, so "van Dyke" becomes "VANDYKE".
        If String.IsNullOrEmpty(s) Then Return Nothing
        Return s.ToUpperInvariant().Replace(" ", "")
    End Function

    Public Shared Function ToSearch(ByVal n As ContactName) As ContactName
        ' Only the first, last and middle parts are normalized; prefix and suffix stay at their
        ' defaults in the new value.
        Return New ContactName() With { _
         .FirstName = ToSearch(n.FirstName), _
         .LastName = ToSearch(n.LastName), _
         .MiddleName = ToSearch(n.MiddleName)}

    End Function


    Public Overrides Function ToString() As String
        Return Me.GetFullName()
    End Function

    Public Function GetFullName() As String
        Return ContactName.Parser.GetFullName(Me.ToCommonData())
    End Function


    Public Function GetListName() As String
        ' Falls back to the single part that is present: John and Doe give "Doe, John", while a
        ' first name of John alone gives "John". Trim removes spaces only at the ends of the
        ' joined text.
        If (String.IsNullOrEmpty(Me.LastName)) Then Return Me.FirstName
        If (String.IsNullOrEmpty(Me.FirstName)) Then Return Me.LastName
        Return String.Concat(Me.LastName, ", ", Me.FirstName).Trim()
    End Function

    Public Shared ReadOnly Property Parser() As IContactNameParser
        Get
            ' GCF.GetService is expected to fill the field; if it is still Nothing, the lookup
            ' runs again on the next read.
            If _parser Is Nothing Then
                GCF.GetService(_parser)
            End If
            Return _parser
        End Get
    End Property


    Public Function GetShortEditableName() As String
        Return ContactName.Parser.GetShortEditableName(Me.ToCommonData())
    End Function

    Public Sub New(ByVal commonData As CContactName)
        Me.commonData = commonData
    End Sub

    Public Function ToCommonData() As CContactName
        Return Me.commonData
    End Function

    Public Function ParseShortEditableName(ByVal value As String) As ContactName
        Dim parsed As CContactName = ContactName.Parser.ParseShortEditableName(Me.commonData, value)
        Return New ContactName(parsed)
    End Function

    Public Shared Function ParseFullName(ByVal value As String) As ContactName
        Dim parsed As CContactName = ContactName.Parser.ParseFullName(value)
        Return New ContactName(parsed)
    End Function

    Private Function ContainsText(ByVal text As String) As Boolean Implements ITextFilterable.ContainsText
        Return BizUtils.ContainsText(text, _
                                        FirstName, _
                                        LastName, _
                                        MiddleName, _
                                        PrefixName, _
                                        SuffixName)
    End Function

    ''' <summary>
    ''' Format and provider are ignored, and the result is the full name.
    ''' </summary>
    Private Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements IFormattable.ToString
        Return Me.ToString()
    End Function

    Public Shared Function Compare(ByVal c1 As ContactName, ByVal c2 As ContactName) As Integer
        ' Ordinal, case-insensitive comparison of list names, so "doe, john" and "Doe, John"
        ' compare equal.
        Return String.Compare(c1.GetListName(), c2.GetListName(), StringComparison.OrdinalIgnoreCase)
    End Function

    Private Overloads Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Another ContactName compares by its list name, Nothing compares as an empty string, and
        ' any other object by its text; the final comparison ignores case but, unlike Compare,
        ' uses the current culture.
        Dim mine As String = Me.GetListName()
        Dim his As String
        If TypeOf obj Is ContactName Then
            Dim cn As ContactName = DirectCast(obj, ContactName)
            his = cn.GetListName()
        ElseIf obj Is Nothing Then
            his = ""
        ElseIf TypeOf obj Is IFormattable Then
            his = DirectCast(obj, IFormattable).ToString("", Nothing)
        Else
            his = obj.ToString()
        End If
        Return String.Compare(mine, his, True)
    End Function

End Structure
