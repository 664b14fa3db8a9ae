' Collects search criteria for custom detail fields and turns each criterion into a SQL condition.
' AddDetailData skips empty or loading fields, picks a match mode from the field's data type and
' appends a FindCriteriaDetailData to DetailDatas. GetSqlCriteria turns one such entry into a
' WHERE fragment. For the multichoice modes it adds parameters to the supplied CommandHelper; for
' the others it inlines escaped literals. GetLegacyDbValue lets subclasses rewrite text before it
' is compared.
Imports System.Collections.Generic
Imports System.Text

<Serializable()> _
Public Class FindCriteriaWorker
    Public DetailDatas As New List(Of FindCriteriaDetailData)
    Public GetRecords As FillRecordParameters
    Public Property Descriptors() As CommonData.IDescriptors
    ''' <summary>
    ''' Returns True only when an entry was added. A missing or loading field, or a value without
    ''' non-empty content, gives False at once.
    ''' </summary>
    Public Function AddDetailData(Of T As {CommonData.IExtendedField, WellaBex.IDetailData})(ByVal field As T, ByVal useExplicitCustomFields As Boolean) As Boolean
        If field Is Nothing OrElse field.IsLoading Then Return False
        If Not field.Value.HasNonEmptyValue Then Return False

        Dim fd As New FindCriteriaDetailData
        fd.ID = field.FieldInfo.FieldId
        fd.Data = field.Value.Data
        Dim handled As Boolean = False
        Select Case field.FieldInfo.DataType
            Case "DropDown"
                fd.MatchMode = DetailMatchMode.Exact
            Case "DropDownMultiSelect"
                fd.MatchMode = DetailMatchMode.TextMultichoice
            Case "HierarchicalMultiSelect"
                fd.MatchMode = DetailMatchMode.GuidMultichoice
            Case "Text"
                fd.MatchMode = DetailMatchMode.Part
            Case Else
                ' With explicit fields the text is cleared, so only a typed date or money value
                ' can make the entry count. Any other type, or a missing typed value, adds
                ' nothing.
                If useExplicitCustomFields Then
                    Dim explicitData = field.Value
                    fd.Data = Nothing
                    Dim strongType = field.FieldInfo.StrongType
                    ' A date is recognised by equality of the type code, but money by its flag
                    ' bits, so any code that contains the FtMoney bits counts as money.
                    If strongType = DAL.DatabaseFieldTypes.FtDateTime Then
                        If explicitData.Date IsNot Nothing Then
                            fd.DateMin = explicitData.Date.Value
                            fd.MatchMode = DetailMatchMode.DateExact
                            handled = True
                        End If
                    ElseIf (strongType And DAL.DatabaseFieldTypes.FtMoney) = DAL.DatabaseFieldTypes.FtMoney Then
                        If explicitData.Numeric IsNot Nothing Then
                            fd.DecMin = explicitData.Numeric.Value
                            fd.MatchMode = DetailMatchMode.DecimalExact
                            handled = True
                        End If
                    End If

                Else
                    fd.MatchMode = DetailMatchMode.Exact
                End If
        End Select
        If handled OrElse Not String.IsNullOrEmpty(fd.Data) Then
            Me.DetailDatas.Add(fd)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Hook for subclasses; the base returns the text unchanged. Only the Exact and Part modes pass
    ''' their data through it.
    ''' </summary>
    Protected Overridable Function GetLegacyDbValue(ByVal data As String, ByVal fieldId As Guid) As String
        Return data
    End Function

    ''' <summary>
    ''' Always starts with the field filter, then appends the condition for the match mode. For
    ''' example, prefix t and fieldDefId FieldId give t.FieldId='&lt;id&gt;'. A mode with no case
    ''' below adds nothing more.
    ''' </summary>
    Public Function GetSqlCriteria(ByVal fieldDefId As String, ByVal d As FindCriteriaDetailData, ByVal ch As CommandHelper, ByVal tablePrefix As String, ByVal paramSuffix As String) As String
        Dim whereclause = String.Format("{2}.{1}='{0}'", d.ID, fieldDefId, tablePrefix)
        Dim c , sort as String
        c = Environment.NewLine
        Dim split As String
        ' Guid lists split on commas and need every item (AND); text lists split on comma-space
        ' and accept any item (OR). The Like patterns put c next to the item, so text items are
        ' looked for beside a line break and Guid items beside nothing.
        Select Case d.MatchMode
            Case DetailMatchMode.GuidMultichoice
                split = ","
                sort = "AND"
                c = ""
            Case DetailMatchMode.TextMultichoice
                split = ", "
                sort = "OR"
            Case Else
                split = Nothing
                sort = Nothing
        End Select
        If split IsNot Nothing Then
            Dim sb As New StringBuilder()
            Dim i = 0
            ' Each item gets four parameters: the exact value, the value ending with it, starting
            ' with it, or containing it. For example, text data "a, b" yields @d0 and @d1, with
            ' @d0prefix being % plus a newline plus a, joined as ( … ) OR( … ).
            For Each s In d.Data.Split({split, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If sb.Length = 0 Then
                    sb.AppendFormat(" And (")
                Else
                    sb.Append(" "c)
                    sb.Append(sort)
                End If
                Dim pn = "@d" & i.ToString()
                ' The suffix keeps parameter names distinct when several criteria share one
                ' command; suffix 1 gives @d0SUF1.
                If Not String.IsNullOrWhiteSpace(paramSuffix) Then
                    pn &= "SUF" & paramSuffix
                End If
                ch.AddParameter(pn, s)
                ch.AddParameter(pn & "prefix", "%" & c & s)
                ch.AddParameter(pn & "suffix", s & c & "%")
                ch.AddParameter(pn & "both", "%" & c & s & c & "%")
                i += 1
                sb.Append(String.Format("({1}.Data = {0} Or {1}.Data Like {0}prefix Or {1}.Data Like {0}suffix Or {1}.Data Like {0}both)", pn, tablePrefix))
            Next
            sb.Append(")")
            whereclause &= sb.ToString()
        Else
            Select Case d.MatchMode
                Case DetailMatchMode.Exact
                    whereclause &= String.Format(" And {1}.Data = '{0}'", DatabaseHelper.EscapeForSql(Me.GetLegacyDbValue(d.Data, d.ID)), tablePrefix)
                Case DetailMatchMode.Part
                    whereclause &= String.Format(" And {1}.Data like '%{0}%'", DatabaseHelper.EscapeForSql(GetLegacyDbValue(d.Data, d.ID)), tablePrefix)
                Case DetailMatchMode.DateRange
                    ' The upper bound is midnight after DateMax and is exclusive, so every time on
                    ' the DateMax day matches. Both bounds drop their time part.
                    whereclause &= String.Format(" And {2}.DateData >= {0} And {2}.DateData<{1}", DatabaseHelper.ToSql(d.DateMin.Date), DatabaseHelper.ToSql(d.DateMax.Date.AddDays(1)), tablePrefix)
                Case DetailMatchMode.DecimalRange
                    ' Both decimal bounds are inclusive.
                    whereclause &= String.Format(" And {2}.NumericData >={0} And {2}.NumericData<={1}", DatabaseHelper.ToSql(d.DecMin), DatabaseHelper.ToSql(d.DecMax), tablePrefix)
                Case DetailMatchMode.DateExact
                    ' Unlike the range, the exact date keeps its time part.
                    whereclause &= String.Format(" And {1}.DateData = {0}", DatabaseHelper.ToSql(d.DateMin), tablePrefix)
                Case DetailMatchMode.DecimalExact
                    whereclause &= String.Format(" And {1}.NumericData = {0}", DatabaseHelper.ToSql(d.DecMin), tablePrefix)
            End Select

        End If
        Return whereclause
    End Function
    ''' <summary>
    ''' Stores escaped values by parameter name for substitution into SQL text. A name without a
    ''' leading @ throws ArgumentException, and a repeated name replaces the earlier value.
    ''' </summary>
    Private Class CommandPrepareHelper
        Private ReadOnly dict As New Dictionary(Of String, String)
        Public Sub AddParameter(ByVal parName As String, ByVal parValue As String)
            If Not parName.StartsWith("@") Then
                Throw New ArgumentException()
            End If
            dict(parName) = DatabaseHelper.EscapeForSql(parValue)
        End Sub

        Public Function ReplaceInSql(ByVal sql As String) As String
            ' Every @word token in the SQL must have been added, since the dictionary indexer
            ' throws KeyNotFoundException for a missing key.
            Return System.Text.RegularExpressions.Regex.Replace(sql, "@\w+", Function(x) dict(x.Value))
        End Function
    End Class
End Class
