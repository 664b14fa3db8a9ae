' Builds a LINQ predicate over T for one user-defined field value, using the column alias that the
' named table maps to that field. AddCustomFieldValue chooses between an equality test and
' contains tests from the field's match rule. It clears a single shared PredicateBuilder before
' adding conditions, so each returned predicate holds only that call's conditions.
Imports System.Linq.Expressions

Friend Class LinqPredicateBuilder(Of T)
  Private ReadOnly qb As New PredicateBuilder(Of T)
  Private ReadOnly _tableName As String
  Private fieldService As DAL.IDatabaseFieldInformationService = Nothing
  Private tableInfo As DAL.LocalDatabaseTable

  Public Sub New(ByVal tableName As String)
    _tableName = tableName
  End Sub

  Public Function [True]() As Expression(Of Func(Of T, Boolean))
    Return Me.qb.True()
  End Function

  Public Function AddCustomFieldValue(ByVal field As CommonData.IDescriptorInfo, ByVal fieldValue As CommonData.FieldValue) As Expression(Of Func(Of T, Boolean))
    ' The service and table info are fetched on the first call only and then cached for the
    ' instance.
    If fieldService Is Nothing Then
      GCF.GetService(Of DAL.IDatabaseFieldInformationService)(fieldService)

      tableInfo = fieldService.GetTableInfo(Me._tableName)
    End If

    Dim fieldMap As DAL.FieldAliasMapping = tableInfo.Fields.FirstOrDefault(Function(x) x.Field.Id = field.FieldId)
    Dim fieldAlias As String = fieldMap.Alias

    If Not String.IsNullOrEmpty(fieldAlias) Then
      Dim delimiter As String
      Dim castvalue As Object

      ' ContainsAny splits the data on new lines and Contains splits it on commas. Any other rule
      ' compares for equality, preferring Date, then Numeric, then the raw Data.
      Select Case BusinessLayer.UserFieldsHelper.DatabaseFieldMatchRule(field)
        Case CommonData.UserDefinedFieldMatchRule.ContainsAny
          delimiter = Environment.NewLine
        Case CommonData.UserDefinedFieldMatchRule.Contains
          delimiter = ","
        Case Else
          delimiter = Nothing

          If fieldValue.Date.HasValue Then
            castvalue = fieldValue.Date.Value
          ElseIf fieldValue.Numeric.HasValue Then
            castvalue = fieldValue.Numeric.Value
          Else
            castvalue = fieldValue.Data
          End If

          If castvalue IsNot Nothing Then
            Me.qb.Clear()
            Me.qb.FieldEquals(fieldAlias, castvalue)
            Return Me.qb.ToExpression(PredicateJoinMode.And)
          End If
      End Select

      If delimiter IsNot Nothing Then
        If Not String.IsNullOrWhiteSpace(fieldValue.Data) Then
          Dim delimiters As String() = {delimiter}
          ' Empty entries are dropped and the remaining values are joined with Or. For example,
          ' Data "a,,b" under Contains yields contains-tests for "a" and "b", and a match on
          ' either passes.
          Dim vals As String() = fieldValue.Data.Split(delimiters, StringSplitOptions.RemoveEmptyEntries)
          Dim csvExpression As Expression(Of Func(Of BusinessLayer.Linq.AccountsView, Boolean)) = PredicateBuilder.False(Of BusinessLayer.Linq.AccountsView)()

          Me.qb.Clear()
          For Each csv As String In vals
            If Not String.IsNullOrEmpty(csv) Then
              Me.qb.FieldContains(fieldAlias, csv, True, delimiter)
            End If
          Next

          Return Me.qb.ToExpression(PredicateJoinMode.Or)
        End If
      End If
    End If

    ' Nothing is returned when the alias is empty, when an equality rule finds no value, or when a
    ' contains rule gets blank data.
    Return Nothing
  End Function
End Class
