' Hooks a LINQ to SQL data context into command execution so that each generated SQL statement is
' rewritten before it runs. StartDbOperation passes the command to ReplaceCommandViews, which
' drives a ReplaceWorker in a fixed order. ReplaceTableName first records the aliases of the
' Contacts, Accounts and TaskList views and may point them at per-user views. The later passes
' change comparisons and ORDER BY terms on ct-numbered custom fields, but only for aliases
' recorded that way, and Commit writes the text back once. The returned OpWrapper tracks the
' running command so ReinitConnection can cancel it, and contexts built by CreateWrapped are kept
' in a shared list that is reinitialised when the local database changes.
Imports System.Linq.Expressions
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports System.Text.RegularExpressions
Imports WellaBex.DAL

Namespace Linq
    <Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="D:\Users\jdoe\AppData\Local\WellaBex\Databases\acmebeta.mdf")> _
    Partial Public Class ClarityGridDataContext
        Inherits Global.System.Data.Linq.DataContext
        Implements ILinqCommandHost

#Region " Nested class declarations "

#Region " public "

        ''' <summary>
        ''' A value type, so the copy returned by StartDbOperation and the copy kept in
        ''' currentWrapper are separate values that share the same Command reference. Dispose
        ''' requires Parent to be set, as StartDbOperation does; on a default instance the call to
        ''' UnsetWrapper would throw.
        ''' </summary>
        Public Structure OpWrapper
            Implements IDisposable

            Public Command As IDbCommand
            Public Parent As ClarityGridDataContext
            ''' <summary>
            ''' Helper to log command in debug mode.
            ''' </summary>
            Public LogHelper As IDisposable

            Public Sub Dispose() Implements IDisposable.Dispose
                If LogHelper IsNot Nothing Then
                    LogHelper.Dispose()
                End If
                Parent.UnsetWrapper(Me)
            End Sub

        End Structure

        ''' <summary>
        ''' Lets WrapDataTable look up a task row by its TaskId; returns the type's default when no
        ''' row has that id.
        ''' </summary>
        Public Class TaskListLinqHelper
            Implements ILinqDataHelper(Of TaskListView)

            Public Function Find(ByVal id As System.Guid, _
                ByVal table As System.Linq.IQueryable(Of TaskListView)) As TaskListView _
                Implements ILinqDataHelper(Of TaskListView).Find

                Return table.FirstOrDefault(Function(x) x.TaskId = id)
            End Function

        End Class
#End Region

#Region " Private "

        ''' <summary>
        ''' Works on a private copy of the command text. Each Replace method edits _sql and sets
        ''' _changed when it alters something, and Commit copies the text back only then.
        ''' dictTableAlias maps a SQL alias such as t0 to a base table name; ReplaceTableName fills
        ''' it, and the match delegates leave any alias not found in it untouched.
        ''' </summary>
        Private Class ReplaceWorker

            Public Sub New(ByVal cmd As IDbCommand)
                _cmd = cmd
                _sql = cmd.CommandText
                ' fieldService is resolved here once; every delegate uses it to read the type of a
                ' custom field for a known alias.
                GCF.GetService(Of IDatabaseFieldInformationService)(fieldService)
            End Sub

            Private _cmd As IDbCommand
            Private _sql As String
            Private fieldService As IDatabaseFieldInformationService
            Private _changed As Boolean
            Public ReadOnly Property Changed() As Boolean
                Get
                    Return _changed
                End Get
            End Property

            ''' <summary>
            ''' Set back the modified SQL command text
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub Commit()
                If _changed Then
                    _cmd.CommandText = _sql
                End If
            End Sub

            ''' <summary>
            ''' This method will be called to convert parameters for multiselect operations.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub ReplaceMultiselectParameters()
                ' First pass: "[alias].[ctN] LIKE @pN". For a multiselect field whose value is a
                ' drop-down entry, the whole comparison is replaced, e.g. "[t0].[ct12] LIKE @p3"
                ' becomes "([t0].[ct12]=@t3 Or [t0].[ct12] like @t3prefix or ...)".
                _sql = Regex.Replace(_sql, "\[(?<t>\w+)\]\.\[(?<f>ct\d+)\](?<op>(\s+LIKE\s+))(?<p>@p\d+)", _
                    New MatchEvaluator(AddressOf ReplaceParameterLikeDelegate))

                ' Second pass: a ct field followed, lazily across any text, by the nearest
                ' parameter name. Because it runs after the LIKE pass, clauses already rewritten
                ' to @t parameters are matched here too, with p naming the @t parameter.
                _sql = Regex.Replace(_sql, "\[(?<t>\w+)\]\.\[(?<f>ct\d+)\].*?(?<p>@\w+)", _
                    New MatchEvaluator(AddressOf ReplaceParameterMatchDelegate))

                ' Third pass: the repeated o group gives t and f one capture per ORDER BY column,
                ' so the delegate can reach every sorted column of a single match.
                _sql = Regex.Replace(_sql, "ORDER\sBY\s(?<o>\s*\[(?<t>\w+)\]\.\[(?<f>\w+)\]\s*(DESC|ASC)?,?)+", _
                    New MatchEvaluator(AddressOf ReplaceOrderByMatchDelegate))
            End Sub

            ''' <summary>
            ''' Adds an "IS NULL" alternative to &lt;&gt; and NOT LIKE comparisons on fields.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub ReplaceNotEqualWithNullParameters()
                ' Matches an optional "NOT (", a field, <> or LIKE, an @pN parameter, an optional
                ' ")" and an optional trailing "OR [x].[y] IS NULL", so an IS NULL that is already
                ' present can be detected.
                _sql = Regex.Replace(_sql, "(?<p1>NOT\s*\()?(?<ffn>\[(?<t>\w+)\]\.\[(?<f>\w+)\])(?<op>(\s+(<>|LIKE)\s+))(?<p>@p\d+)(?<p2>\))?(?<q>\s+OR\s+(?<ffo>\[\w+\]\.\[\w+\])\s+IS\s+NULL)?", _
                    New MatchEvaluator(AddressOf ReplaceNotEqualWithNullDelegate))
            End Sub

			''' <summary>
			''' Fixes wrong treatment of empty fields in multiselect fields.
			''' </summary>
			''' <param name="match"></param>
			''' <returns></returns>
			''' <remarks></remarks>
            Private Function ReplaceNotEqualWithNullDelegate(ByVal match As Match) As String
                ' If the trailing IS NULL already tests the same field, the text is left as is, so
                ' the pass adds no second IS NULL when an alternative already exists.
                Dim fldExpr As String = match.Groups("ffn").Value
                If match.Groups("ffo").Value = fldExpr Then
                    Return match.Value
                End If

                Dim addIsNull As Boolean = False
                ' In SQL a NULL field makes <> and LIKE unknown, so NULL rows drop out. A bare "f
                ' <> @p" gets the alternative, while LIKE gets it only in the form "NOT (f LIKE
                ' @p)". A plain positive LIKE and "NOT (f <> @p)" are returned unchanged.
                Select Case match.Groups("op").Value.Trim.ToUpperInvariant
                    Case "<>"
                        If Not match.Groups("p1").Success Then addIsNull = True
                    Case "LIKE"
                        If match.Groups("p1").Success AndAlso match.Groups("p2").Success Then addIsNull = True
                End Select

                If addIsNull Then
                    _changed = True
                    ' Example: "NOT ([t0].[Name] LIKE @p2)" becomes "(NOT ([t0].[Name] LIKE @p2)
                    ' OR [t0].[Name] IS NULL)", and any IS NULL test on a different field (group
                    ' q) is kept after the new parenthesis.
                    Return match.Result("(${p1}${ffn}${op}${p}${p2} OR ${ffn} IS NULL)${q}")
                End If

                Return match.Value
            End Function

            ''' <summary>
            ''' used when a parameter for a multiselect field is used with LIKE.
            ''' By default, any LIKE comparison to multiselect fields with wildcards such
            ''' as '%' in LIKE fail if the parameters use a newline because multiselect fields
            ''' are stored separated by newlines, not ';'.
            ''' </summary>
            ''' <param name="match"></param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Private Function ReplaceParameterLikeDelegate(ByVal match As Match) As String

                ' Not a special parameter.
                Dim ret As String = match.Value

                ' Check if the parameter is applied on a custom field.
                Dim fields As System.Text.RegularExpressions.Group = match.Groups("f")
				Dim alias_table As System.Text.RegularExpressions.Group = match.Groups("t")

				' In the LIKE pattern, t and f are not repeated, so each has one capture and the
				' loop below runs once; Min keeps the index valid if the counts ever differ.
				Dim max As Integer = Math.Min(alias_table.Captures.Count, fields.Captures.Count)
				' The counter variable is reused and walks the captures from last to first.
				For max = max - 1 To 0 Step -1
					Dim fields_capture As Capture = fields.Captures(max)
                    Dim fldName As String = fields_capture.Value


                    ' take only ct** fields
                    If Regex.IsMatch(fldName, "^ct\d+$") = False Then
                        Continue For
                    End If

                    ' Find the correct table name, but we need tht previous capture ("t" group) has index <= fields_capture.Index
                    Debug.Assert(fields.Captures.Count = alias_table.Captures.Count, "I'd like to know that the alias table has the same number of captures as the fields above. If this fires, I will need to check the positions of the f and t captures!!!!")
                    Dim tbl_alias As String = alias_table.Captures(max).Value
                    ' Aliases not recorded by ReplaceTableName are skipped, so only queries over
                    ' the three rewritten views are touched.
                    If String.IsNullOrEmpty(tbl_alias) OrElse dictTableAlias.ContainsKey(tbl_alias) = False Then
                        Continue For
                    End If

                    ' Here we have everything we need.
                    Dim info As DatabaseFieldInfo = fieldService.GetDatabaseFieldInfo(dictTableAlias(tbl_alias), fldName)

                    ' If the field is not multiselect, there is no need to change the like semantics.
                    If info.FieldType <> FieldTypes.tfMultiSelectList Then
                        Continue For
                    End If

                    Dim parName As String = match.Groups("p").Value
                    ' The value is read back from the command's parameter collection by the name
                    ' captured in the SQL and converted to a string.
                    Dim parValue As String = CStr(CType(_cmd.Parameters(parName), IDbDataParameter).Value)

                    ' Detect "%....%" patterns used to convert like to "Contains" in this field, 
                    ' and remove those wildcards so tht we don't produce "%Value1newline%newlineValue1%"
                    If match.Groups("op").Value.Trim.Equals("LIKE", StringComparison.OrdinalIgnoreCase) AndAlso _
                        parValue.Length > 2 AndAlso parValue(0) = "%" AndAlso parValue(parValue.Length - 1) = "%" Then
                        parValue = parValue.Substring(1, parValue.Length - 2)
                    End If


                    ' First check if we are searching for a value known to be in a drop-down.
                    Dim fieldInfo As IFieldInfo = GlobalCache.Instance.GetAccountDetailFieldList.Find(info.Id)
                    If fieldInfo Is Nothing Then
                        fieldInfo = GlobalCache.Instance.GetContactDetailFieldList.Find(info.Id)
                        If fieldInfo Is Nothing Then
                            fieldInfo = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.LeadID).Find(info.Id)
                            If fieldInfo Is Nothing Then
                                fieldInfo = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.QuotationID).Find(info.Id)
                                If fieldInfo Is Nothing Then
                                    fieldInfo = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.SaleID).Find(info.Id)
                                    If fieldInfo Is Nothing Then
                                        fieldInfo = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.OpportunityID).Find(info.Id)
                                        If fieldInfo Is Nothing Then
                                            fieldInfo = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.CampaignID).Find(info.Id)
                                            If fieldInfo Is Nothing Then
                                                fieldInfo = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.CaseID).Find(info.Id)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The rewrite happens only when the value equals, ignoring case, a non-blank
                    ' entry of the field's drop-down list; any other value keeps its original
                    ' LIKE.
                    Dim isDropDown As Boolean = False
                    If fieldInfo IsNot Nothing Then
                        Dim listOfValues As String() = fieldInfo.GetDropDownValueList
                        If listOfValues IsNot Nothing Then
                            For Each lv As String In listOfValues
                                If Not String.IsNullOrWhiteSpace(lv) AndAlso _
                                    String.Equals(parValue, lv, StringComparison.OrdinalIgnoreCase) Then
                                    isDropDown = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If


                    If isDropDown Then
                        ' The new names are derived from the original, e.g. @p3 becomes @t3,
                        ' @t3suffix, @t3prefix and @t3both; if the same parameter occurs again,
                        ' the parameters created the first time are reused.
                        Dim newParName As String = parName.Replace("@p", "@t")
                        If Not _cmd.Parameters.Contains(newParName) Then
                            ' Create parameters matching the value alone or as one of the newline separated tokens
                            Dim separator As String = Environment.NewLine
                            CreateTextParameter(newParName, parValue)
                            CreateTextParameter(newParName & "suffix", parValue & separator & "%")
                            CreateTextParameter(newParName & "prefix", "%" & separator & parValue)
                            CreateTextParameter(newParName & "both", "%" & separator & parValue & separator & "%")
                        End If
                        ' The replacement covers the whole matched text, including the original @p
                        ' reference, with an OR of the exact and three LIKE tests on the same
                        ' column.
                        ret = String.Format("({0}={1} Or {0} like {1}prefix or {0} like {1}suffix or {0} like {1}both)", String.Format("[{0}].[{1}]", tbl_alias, fldName), newParName)
                        _changed = True
                    End If
                Next
				Return ret
			End Function

            ''' <summary>
            ''' The parameter is created by the command's own provider and always typed as
            ''' DbType.String.
            ''' </summary>
            Private Sub CreateTextParameter(ByVal parName As String, ByVal parValue As String)
                Dim par As IDbDataParameter = _cmd.CreateParameter
                par.ParameterName = parName
                par.DbType = DbType.String
                par.Value = parValue
                _cmd.Parameters.Add(par)
            End Sub

            ''' <summary>
            ''' Keys compare ordinally and ignore case, so "T0" and "t0" find the same entry.
            ''' </summary>
            Private dictTableAlias As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

            ''' <summary>
            ''' Renames sorted ct columns of text type to their "_f" form. The insert position is
            ''' the end of the field name relative to the match, which lies just inside its closing
            ''' bracket. "ORDER BY [t0].[ct01], [t0].[ct02] DESC" becomes "ORDER BY [t0].[ct01_f],
            ''' [t0].[ct02_f] DESC". Walking the captures backwards keeps the earlier positions
            ''' valid, because each insert only shifts text after it.
            ''' </summary>
            Public Function ReplaceOrderByMatchDelegate(ByVal match As Match) As String
                ' Not a special parameter.
                Dim ret As String = match.Value

                ' Check if the parameter is applied on a custom field.
                Dim fields As System.Text.RegularExpressions.Group = match.Groups("f")
                Dim alias_table As System.Text.RegularExpressions.Group = match.Groups("t")

                Dim max As Integer = Math.Min(alias_table.Captures.Count, fields.Captures.Count)

                For max = max - 1 To 0 Step -1
                    Dim fields_capture As Capture = fields.Captures(max)
                    Dim fldName As String = fields_capture.Value
                    ' take only ct** fields
                    If Regex.IsMatch(fldName, "^ct\d+$") = False Then
                        Continue For
                    End If

                    Debug.Assert(fields.Captures.Count = alias_table.Captures.Count, "I'd like to know that the alias table has the same number of captures as the fields above. If this fires, I will need to check the positions of the f and t captures!!!!")
					Dim tbl_alias As String = alias_table.Captures(max).Value
                    If String.IsNullOrEmpty(tbl_alias) OrElse dictTableAlias.ContainsKey(tbl_alias) = False Then
                        Continue For
                    End If

                    ' Here we have everything we need.
                    Dim info As DatabaseFieldInfo = fieldService.GetDatabaseFieldInfo(dictTableAlias(tbl_alias), fldName)

                    ' If the field is not multiselect, there is no need to change the sort.
                    If info.FieldType <> FieldTypes.tfText Then
                        Continue For
                    End If

                    '6.0.1.26: Order by after the field, and before "asc\desc"
                    ret = ret.Insert(fields_capture.Index + fields_capture.Length - match.Index, "_f")
                    _changed = True

                Next

                Return ret

            End Function

            ''' <summary>
            ''' Handles the replacement of singlerow parameter for multiselect fields as the do not accept the newline.
            ''' </summary>
            ''' <param name="match"></param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Function ReplaceParameterMatchDelegate(ByVal match As Match) As String
                ' Both groups have a single capture here; the field is the ct column closest
                ' before the parameter matched lazily.
                Dim fldName As String = match.Groups("f").Value
                Dim alias_table As String = match.Groups("t").Value

                ' If no table name could be found, skip this field.
                If String.IsNullOrEmpty(alias_table) OrElse dictTableAlias.ContainsKey(alias_table) = False Then
                    Return match.Value
                End If

                Dim info As DatabaseFieldInfo = fieldService.GetDatabaseFieldInfo(dictTableAlias(alias_table), fldName)

                ' If the field is not multiselect, return.
                If info.FieldType <> FieldTypes.tfText Then
                    Return match.Value
                End If

                ' Check the parameter value.
                Dim parName As String = match.Groups("p").Value
                ' If the match has no parameter name, the text is returned unchanged.
                If String.IsNullOrEmpty(parName) Then Return match.Value

                Dim par As Object = CType(_cmd.Parameters(parName), IDbDataParameter).Value
                ' Only string values are considered. A string that is a GUID once leading and
                ' trailing % and spaces are trimmed keeps the original column, and non-string
                ' values are never changed.
                If TypeOf par Is String Then
                    Dim parval As String = CStr(par)
                    Dim g As Guid
                    If Not Guid.TryParse(parval.Trim("%"c, " "c), g) Then
                        ' Value is not a guid. Return a special fieldname.
                        ' See MagicStrings for the special fields used.
                        _changed = True
                        ' Example: "[t0].[ct07] = @p1" with value "%abc%" becomes "[t0].[ct07_f] =
                        ' @p1"; the rename is limited to the matched text, from the field up to
                        ' the parameter.
                        Return match.Value.Replace("[" & fldName & "]", "[" & fldName & "_f" & "]")
                    End If
                End If

                Return match.Value
            End Function

            Public Sub ReplaceTableName(ByVal tableName As String)

                ' Without a user nothing is recorded in dictTableAlias, so the ct-field passes
                ' also leave this view alone.
                Dim user As Guid = ConnectionManager.UserId
                If user = Guid.Empty Then
                    Return
                End If

                ' Fix the views.

                Dim tableView As String = DatabaseHelper.EscapeObjectName(DatabaseHelper.CreateViewName(tableName, Nothing))
                ' The shared view name, built with no user, must occur in the SQL; otherwise
                ' neither aliases nor names change.
                If Not _sql.Contains(tableView) Then Return

                ' get the from part of the query to get the parameter as. We do not assume that we can find the table name hosted from a secondary source
                Dim parts As String = _sql
                ' Splitting on the view name makes every later piece start with the text that
                ' followed the view, so " AS [t0]" at its start gives the alias. Only the first
                ' alias found is recorded.
                Dim tbls() As String = parts.Split(New String() {tableView}, StringSplitOptions.None)
                For Each tbl As String In tbls
                    ' read the next alias of this
                    Dim m As Match = Regex.Match(tbl, "^\s+AS\s+\[(?<t>\w+)\]", RegexOptions.IgnoreCase)
                    If m.Groups("t").Success Then
                        dictTableAlias(m.Groups("t").Value) = tableName
                        Exit For
                    End If
                Next

                ' Users with access to all keep the shared view, but their alias is still
                ' recorded, so the custom-field rewrites still apply.
                If DatabaseHelper.IsAccessToAll(user) Then Return
                _changed = True
                ' Every occurrence of the shared view name is replaced by the per-user view name.
                _sql = _sql.Replace(tableView, DatabaseHelper.EscapeObjectName(DatabaseHelper.CreateViewName(tableName, user)))

            End Sub

        End Class

#End Region

#End Region

#Region " Data members "

        ''' <summary>
        ''' One attribute mapping source shared by all constructors that do not receive their own.
        ''' </summary>
        Private Shared mappingSource As Global.System.Data.Linq.Mapping.MappingSource = New Global.System.Data.Linq.Mapping.AttributeMappingSource()

        ''' <summary>
        ''' Last connection string applied by ReinitConnection, used to skip work when it has not
        ''' changed.
        ''' </summary>
        Private lastConnString As String
        ''' <summary>
        ''' Copy of the wrapper for the most recently started command; its default value has no
        ''' Command.
        ''' </summary>
        Private currentWrapper As OpWrapper


#End Region

#Region " Constructors "

        Public Sub New()
            MyBase.New(My.MySettings.Default.D__Users_Stan_AppData_Local_WellaBex_Databases_acmebeta_mdfConnectionString, mappingSource)
            OnCreated()
        End Sub

        Public Sub New(ByVal connection As String)
            MyBase.New(connection, mappingSource)
            OnCreated()
        End Sub

        Public Sub New(ByVal connection As System.Data.IDbConnection)
            MyBase.New(connection, mappingSource)
            OnCreated()
        End Sub

        Public Sub New(ByVal connection As String, ByVal mappingSource As Global.System.Data.Linq.Mapping.MappingSource)
            MyBase.New(connection, mappingSource)
            OnCreated()
        End Sub

        Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As Global.System.Data.Linq.Mapping.MappingSource)
            MyBase.New(connection, mappingSource)
            OnCreated()
        End Sub

        ''' <summary>
        ''' Performs the additional construction steps.
        ''' </summary>
        Private Sub OnCreated()
            ' Runs ReinitConnection at construction, so the connection string a constructor
            ' received is replaced by the one from ConnectionManager unless both compare equal.
            ' With lastConnString still Nothing, VB treats an empty string as equal to it. A
            ' closed connection stays closed here.
            ReinitConnection()
            ' LINQ to SQL will not load associated rows lazily; related data has to be queried
            ' explicitly.
            Me.DeferredLoadingEnabled = False
        End Sub


        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region " Tables and functions "

        ''' <summary>
        ''' Each property returns the context's table for one mapped row type, so queries built on
        ''' it go through StartDbOperation.
        ''' </summary>
        Public ReadOnly Property ContactsViews() As Global.System.Data.Linq.Table(Of ContactsView)
            Get
                Return Me.GetTable(Of ContactsView)()
            End Get
        End Property

        Public ReadOnly Property LeadsViews() As Global.System.Data.Linq.Table(Of LeadsView)
            Get
                Return Me.GetTable(Of LeadsView)()
            End Get
        End Property

        Public ReadOnly Property Coords() As Global.System.Data.Linq.Table(Of Coord)
            Get
                Return Me.GetTable(Of Coord)()
            End Get
        End Property

        Public ReadOnly Property ContactDetailDatas() As Global.System.Data.Linq.Table(Of ContactDetailData)
            Get
                Return Me.GetTable(Of ContactDetailData)()
            End Get
        End Property

        Public ReadOnly Property ContactContactProducts() As Global.System.Data.Linq.Table(Of ContactContactProduct)
            Get
                Return Me.GetTable(Of ContactContactProduct)()
            End Get
        End Property

        Public ReadOnly Property ContactContactTypes() As Global.System.Data.Linq.Table(Of ContactContactType)
            Get
                Return Me.GetTable(Of ContactContactType)()
            End Get
        End Property

        Public ReadOnly Property AccountsViews() As Global.System.Data.Linq.Table(Of AccountsView)
            Get
                Return Me.GetTable(Of AccountsView)()
            End Get
        End Property

        Public ReadOnly Property CampaignsViews() As Global.System.Data.Linq.Table(Of CampaignsView)
            Get
                Return Me.GetTable(Of CampaignsView)()
            End Get
        End Property

        Public ReadOnly Property CasesViews() As Global.System.Data.Linq.Table(Of CasesView)
            Get
                Return Me.GetTable(Of CasesView)()
            End Get
        End Property

        Public ReadOnly Property OpportunitiesViews() As Global.System.Data.Linq.Table(Of OpportunitiesView)
            Get
                Return Me.GetTable(Of OpportunitiesView)()
            End Get
        End Property

        Public ReadOnly Property OrdersViews() As Global.System.Data.Linq.Table(Of OrdersView)
            Get
                Return Me.GetTable(Of OrdersView)()
            End Get
        End Property

        Public ReadOnly Property QuotationsViews() As Global.System.Data.Linq.Table(Of QuotationsView)
            Get
                Return Me.GetTable(Of QuotationsView)()
            End Get
        End Property

        Public ReadOnly Property AccountAccountProducts() As Global.System.Data.Linq.Table(Of AccountAccountProduct)
            Get
                Return Me.GetTable(Of AccountAccountProduct)()
            End Get
        End Property

        Public ReadOnly Property AccountAccountTypes() As Global.System.Data.Linq.Table(Of AccountAccountType)
            Get
                Return Me.GetTable(Of AccountAccountType)()
            End Get
        End Property

        Public ReadOnly Property AccountDetailDatas() As Global.System.Data.Linq.Table(Of AccountDetailData)
            Get
                Return Me.GetTable(Of AccountDetailData)()
            End Get
        End Property

        Public ReadOnly Property ActivitiesViews() As Global.System.Data.Linq.Table(Of ActivitiesView)
            Get
                Return Me.GetTable(Of ActivitiesView)()
            End Get
        End Property

        Public ReadOnly Property TasksViews() As Global.System.Data.Linq.Table(Of TasksView)
            Get
                Return Me.GetTable(Of TasksView)()
            End Get
        End Property

        Public ReadOnly Property TaskListViews() As Global.System.Data.Linq.Table(Of TaskListView)
            Get
                Return Me.GetTable(Of TaskListView)()
            End Get
        End Property

        Public ReadOnly Property ObjectPermissions() As Global.System.Data.Linq.Table(Of ObjectPermissions)
            Get
                Return Me.GetTable(Of ObjectPermissions)()
            End Get
        End Property

        Public ReadOnly Property ObjectDetailDatas() As Global.System.Data.Linq.Table(Of ObjectDetailData)
            Get
                Return Me.GetTable(Of ObjectDetailData)()
            End Get
        End Property

        ''' <summary>
        ''' Maps to the composable SQL function dbo.ToGuids, so the call can be used inside another
        ''' query; CreateMethodCallQuery finds the mapping through this method's own MethodInfo.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.ToGuids", IsComposable:=True)> _
        Public Function ToGuids(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="VarChar(MAX)")> ByVal comma_separated As String) As IQueryable(Of ToGuidsResult)
            Return Me.CreateMethodCallQuery(Of ToGuidsResult)(Me, CType(Global.System.Reflection.MethodInfo.GetCurrentMethod, Global.System.Reflection.MethodInfo), comma_separated)
        End Function

#End Region

        ''' <summary>
        ''' The "d" format gives 32 hex digits separated by hyphens.
        ''' </summary>
        Private Shared Function GuidToText(ByVal x As Guid) As String
            Return (x.ToString("d"))
        End Function

        ''' <summary>
        ''' Joins the ids with commas into one string and selects the ID column of the function's
        ''' rows. An empty array sends an empty string, and the result can be composed into other
        ''' queries.
        ''' </summary>
        Public Function AsLargeList(ByVal ids() As Guid) As IQueryable(Of Guid)
            Return ToGuids(String.Join(",", ids.Select(AddressOf GuidToText).ToArray)).Select(Function(x) x.ID.Value)
        End Function

        ''' <summary>
        ''' Helper to apply the filter for task list screen
        ''' </summary>
        ''' <param name="source">The source part of the expression</param>
        ''' <param name="crit">The criteria to apply</param>
        ''' <returns></returns>
        Public Shared Function ApplyTaskListViewFilter(ByVal source As Expression(Of Func(Of TaskListView, Boolean)), _
            ByVal crit As TaskSearchCriteria, _
            ByVal asLargeListConverter As Converter(Of Guid(), IEnumerable(Of Guid))) As Expression(Of Func(Of TaskListView, Boolean))

            Dim layoutName As String
            Dim ret As Expression(Of Func(Of TaskListView, Boolean)) = source

            Dim userIds() As Guid = crit.UserIds
            layoutName = crit.LayoutName

            ' Bound is exclusive at the start of the day after DateRangeMax, so a task finishing
            ' at any time on that day passes. The end side uses CompleteDate, else EndDate; tasks
            ' with only a StartDate are compared by it. AndAlso binds tighter than OrElse, so the
            ' two branches are alternatives.
            If crit.DateRangeMax.HasValue Then
                ' Generic Range Search Criteria
                ret = ret.And(Function(x) (x.CompleteDate.HasValue OrElse x.EndDate.HasValue) AndAlso _
                    x.CompleteDate.GetValueOrDefault(x.EndDate.Value) < crit.DateRangeMax.Value.AddDays(1) OrElse _
                    x.StartDate.HasValue AndAlso Not x.EndDate.HasValue AndAlso Not x.CompleteDate.HasValue AndAlso _
                    x.StartDate.Value < crit.DateRangeMax.Value.AddDays(1))
            End If

            ' Lower bound is inclusive, using the same end-side and start-only cases as the upper
            ' bound.
            If crit.DateRangeMin.HasValue Then
                ' Generic Range Search Criteria
                ret = ret.And(Function(x) (x.CompleteDate.HasValue OrElse x.EndDate.HasValue) AndAlso _
                    x.CompleteDate.GetValueOrDefault(x.EndDate.Value) >= crit.DateRangeMin.Value OrElse _
                    x.StartDate.HasValue AndAlso Not x.CompleteDate.HasValue AndAlso Not x.EndDate.HasValue AndAlso _
                    x.StartDate.Value >= crit.DateRangeMin.Value)
            End If

            ' The 'All' option represents an empty list.
            If userIds IsNot Nothing AndAlso userIds.Count > 0 AndAlso Not userIds.Contains(Guid.Empty) Then
                ' New code: 6.0.0 : Filtering in an SQL IN is really slow.
                ' Filtering a LAT table in LINQ is really fast.
                ret = ret.And(Function(x) x.AssignedToId.HasValue AndAlso asLargeListConverter(userIds).Contains(x.AssignedToId.Value))
            End If


            ' Captured by the lambdas below: _today is the start of today and _end the start of
            ' tomorrow.
            Dim _today As Date = Date.Today.Date
            Dim _end As Date = _today.AddDays(1)

            ' An unknown or missing layout name only triggers Debug.Fail and returns the predicate
            ' without a layout condition.
            Select Case layoutName
                ' And binds tighter than Or, so this matches in-process non-meetings starting or
                ' ending before tomorrow, or meetings starting before tomorrow that have no end or
                ' end today or later.
                Case "Today"
                    ' Matches the definition in TaskListView.FillListTypeOfDataFields
                    ret = ret.And(Function(x) _
                        x.ActivityTypeId.GetValueOrDefault <> TActivityType.ActivityTypeMeetingID _
                        And x.Status = "In Process" And (x.StartDate.HasValue AndAlso x.StartDate.Value < _end Or x.EndDate.HasValue AndAlso x.EndDate.Value < _end) Or _
                        x.ActivityTypeId.GetValueOrDefault = TActivityType.ActivityTypeMeetingID And x.StartDate.Value < _end And (Not x.EndDate.HasValue OrElse x.EndDate.Value >= _today))

                ' In-process non-meetings, or meetings with a start date whose end is after the
                ' start of today.
                Case "TodayOrFuture"
                    ret = ret.And(Function(x) _
                        x.Status = "In Process" AndAlso x.ActivityTypeId.GetValueOrDefault <> TActivityType.ActivityTypeMeetingID OrElse _
                        x.ActivityTypeId.GetValueOrDefault() = TActivityType.ActivityTypeMeetingID AndAlso x.StartDate.HasValue() AndAlso x.EndDate.Value > _today)

                ' Completed non-meetings, or meetings whose end date is before today.
                Case "Completed"
                    ret = ret.And(Function(x) _
                        x.Status = "Completed" And x.ActivityTypeId.GetValueOrDefault <> TActivityType.ActivityTypeMeetingID Or _
                        x.ActivityTypeId.GetValueOrDefault() = TActivityType.ActivityTypeMeetingID And x.EndDate.HasValue And x.EndDate.Value < _today)

                ' Requires a non-empty assignee, then in-process non-meetings or meetings ending
                ' today or later.
                Case "AssignedInProcess"
                    ret = ret.And(Function(x) x.AssignedToId.HasValue AndAlso x.AssignedToId.Value <> Guid.Empty)
                    ret = ret.And(Function(x) _
                        x.Status = "In Process" And x.ActivityTypeId.GetValueOrDefault <> TActivityType.ActivityTypeMeetingID Or _
                        x.ActivityTypeId.GetValueOrDefault() = TActivityType.ActivityTypeMeetingID And x.EndDate.HasValue And x.EndDate.Value >= _today)

                ' Requires a non-empty assignee, then completed non-meetings or meetings that
                ' ended before today.
                Case "AssignedCompleted"
                    ret = ret.And(Function(x) x.AssignedToId.HasValue AndAlso x.AssignedToId.Value <> Guid.Empty)
                    ret = ret.And(Function(x) _
                        x.Status = "Completed" And x.ActivityTypeId.GetValueOrDefault <> TActivityType.ActivityTypeMeetingID Or _
                        x.ActivityTypeId.GetValueOrDefault() = TActivityType.ActivityTypeMeetingID And x.EndDate.HasValue And x.EndDate.Value < _today)

                Case Else
                    Debug.Fail("Incomplete")
            End Select

            Return ret
        End Function

        ''' <summary>
        ''' Returns early when the string is unchanged. Otherwise it stops the current command,
        ''' closes the connection, swaps the string and reopens only as the comment below states.
        ''' </summary>
        Public Sub ReinitConnection() Implements ILinqCommandHost.ReinitConnection
            Dim connStr As String = ConnectionManager.GetLocalConnectionStringStatic(False)
            If lastConnString = connStr Then
                Return
            End If

            lastConnString = connStr

            ' The running command is cancelled before the connection it runs on is closed.
            CancelCurrentCommand()
            ' close the connection
            Dim wasOpen As Boolean = (Connection.State = ConnectionState.Open)
            If Connection.State <> ConnectionState.Closed Then
                Connection.Close()
            End If
            Connection.ConnectionString = connStr
            ' Reopens only a connection that was open before and has a database again (none after
            ' Database > Close), so closed connections keep opening on demand.
            If wasOpen AndAlso Not String.IsNullOrEmpty(connStr) Then
                Connection.Open()
            End If
        End Sub

        ''' <summary>
        ''' When no command is tracked, Command is Nothing and nothing is cancelled.
        ''' </summary>
        Public Sub CancelCurrentCommand() Implements ILinqCommandHost.CancelCurrentCommand
            With currentWrapper
                If .Command IsNot Nothing Then
                    .Command.Cancel()
                End If
            End With
        End Sub

        ''' <summary>
        ''' The SQL is rewritten before the profiler is created and before execution, so both see
        ''' the final text. Only the latest command is tracked, and starting another overwrites
        ''' currentWrapper; the caller disposes the result when the command finishes.
        ''' </summary>
        Public Function StartDbOperation(ByVal cmd As System.Data.IDbCommand) As IDisposable Implements ILinqCommandHost.StartDbOperation
            ReplaceCommandViews(cmd)
            Dim op As New OpWrapper
            op.Command = cmd
            op.Parent = Me
            op.LogHelper = DatabaseHelper.CreateCmdProfiler(cmd)
            currentWrapper = op
            Return op
        End Function

        ''' <summary>
        ''' Compares by Command reference, so disposing an older wrapper after a newer command has
        ''' started leaves the newer one tracked.
        ''' </summary>
        Friend Sub UnsetWrapper(ByVal w As OpWrapper)
            If currentWrapper.Command Is w.Command Then
                currentWrapper = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Order matters: all three ReplaceTableName calls fill the alias map that the multiselect
        ''' and not-equal passes depend on, and Commit writes the text once at the end.
        ''' </summary>
        Public Sub ReplaceCommandViews(ByVal cmd As IDbCommand) Implements ILinqCommandHost.ReplaceCommandViews
            Dim replacer As New ReplaceWorker(cmd)
            Dim tables As String() = {"Contacts", "Accounts", "TaskList"}
            For Each tbl As String In tables
                replacer.ReplaceTableName(tbl)
            Next

            replacer.ReplaceMultiselectParameters()

            ' Handles problems of <> filter on multiselect fields either on empty values or even values tht are subset of others.
            replacer.ReplaceNotEqualWithNullParameters()

            replacer.Commit()
        End Sub


#Region " Debug purpose "
        ''' <summary>
        ''' Creates the shared list and subscribes to LocalDatabaseChanged only on the first call.
        ''' </summary>
        Public Shared Sub InitContexts()
            If allContexts Is Nothing Then
                allContexts = New List(Of ClarityGridDataContext)
                AddHandler Settings.LocalDatabaseChanged, AddressOf OnLocalDatabaseChanged
            End If
        End Sub

        Private Shared Sub OnLocalDatabaseChanged(ByVal sender As Object, ByVal args As EventArgs)
            ReInitAllContexts()
        End Sub

        ''' <summary>
        ''' Requires InitContexts to have run, since allContexts is otherwise Nothing.
        ''' </summary>
        Public Shared Sub ReInitAllContexts()
            For Each con As ClarityGridDataContext In allContexts
                con.ReinitConnection()
            Next
        End Sub

        Private Shared allContexts As List(Of ClarityGridDataContext)


        ''' <summary>
        ''' Adds itself to allContexts on construction and removes itself on Dispose, so only live
        ''' contexts are reinitialised.
        ''' </summary>
        Public Class AutoRegisterContext
            Inherits ClarityGridDataContext

            Public Sub New(ByVal conn As IDbConnection)
                MyBase.New(conn)
                InitContexts()
                allContexts.Add(Me)
            End Sub

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                allContexts.Remove(Me)
                MyBase.Dispose(disposing)
            End Sub

        End Class

#End Region

        ''' <summary>
        ''' The connection's Host is set only after the context exists, since the context needs the
        ''' connection in its constructor; during that constructor Host is still unset.
        ''' </summary>
        Public Shared Function CreateWrapped() As ClarityGridDataContext
            Dim conn As New WrapConnection()
            Dim db As New AutoRegisterContext(conn)
            conn.Host = db
            Return db
        End Function


        ''' <summary>
        ''' Pairs the task table with a helper that finds rows by TaskId.
        ''' </summary>
        Public Function WrapTasks() As WrapDataTable(Of TaskListView)
            Return New WrapDataTable(Of TaskListView)(TaskListViews, New TaskListLinqHelper())
        End Function


        Public Function WrapContacts() As WrapDataTable(Of ContactsView)
            Return New WrapDataTable(Of ContactsView)(ContactsViews, New ContactLinqHelper)
        End Function
        Public Function WrapAccounts() As WrapDataTable(Of AccountsView)
            Return New WrapDataTable(Of AccountsView)(AccountsViews, New AccountLinqHelper)
        End Function
        Public Function WrapLeads() As WrapDataTable(Of LeadsView)
            Return New WrapDataTable(Of LeadsView)(LeadsViews, New LeadLinqHelper)
        End Function

        ''' <summary>
        ''' Accepts "c", then t, n or d, then exactly two digits, ignoring case: "ct05" and "CN12"
        ''' pass, "ct5" and "ct123" do not; the rewrite patterns above accept ct with any number of
        ''' digits.
        ''' </summary>
        Public Shared Function IsCustomFieldName(ByVal fieldName As String) As Boolean
            Return Regex.IsMatch(fieldName, "^c[tnd]\d\d$", RegexOptions.IgnoreCase)
        End Function

    End Class
End Namespace
