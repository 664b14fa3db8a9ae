' Builds and refreshes one snapshot extension table per object type, holding its custom field
' values, and checks whether an existing table still matches the current field list. Every DoWork
' overload first calls PrepareFields, which fills sourceFields and allFields through the subclass
' delegate. It then calls DoCoreOuterWork, which recreates the table when no ids are given and
' hands the rows to the subclass's DoCoreWork. RecreateAsNecessary runs that full rebuild only
' when ValidateSnapshotFields finds missing or mistyped columns. CreateExtensionTable records the
' view aliases as XML, and PopulateExtFieldsOnSql fills value columns with one UPDATE per field.
' Each instance holds a lock from construction until Dispose.
Imports WellaBex.DAL, WellaBex.DataLayer

''' <summary>
''' Subclasses supply the table name, extension suffix, key field, field list delegate and the row
''' work, and this base class drives the order of those calls. T is constrained to the deriving
''' class itself.
''' </summary>
Public MustInherit Class SnapshotHelperBase(Of T As SnapshotHelperBase(Of T))
    Implements IDisposable, ILongRunningStatus, ISnapshotHelperBase

    ''' <summary>
    ''' Shared database helper used for commands, scopes and table creation. PopulateExtFieldsOnSql
    ''' reaches DatabaseHelper.Instance directly instead.
    ''' </summary>
    Protected dbInstance As DatabaseHelper = DatabaseHelper.Instance
    ''' <summary>
    ''' Taken in the constructor and released only in Dispose, so an instance should live inside a
    ''' Using block, as Recreate does.
    ''' </summary>
    Private ReadOnly exclusiveLock As IDisposable
    ''' <summary>
    ''' Both lists are filled together by PrepareFields and are read by position:
    ''' CreateExtensionTable pairs allFields(i) with sourceFields(i) to decide visibility.
    ''' </summary>
    Protected ReadOnly sourceFields As New List(Of IFieldInfo), allFields As New List(Of DatabaseFieldInfo)
    Public MustOverride Sub DoCreateExtensionTable(ByVal createPars As CreateTableParameters)
    Protected MustOverride ReadOnly Property TableName() As String
    Protected MustOverride ReadOnly Property Ext() As String
    Protected MustOverride ReadOnly Property PkFieldName() As String
    Protected MustOverride Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
    Protected MustOverride Sub DoCoreWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)
    Public MustOverride Function GetCurrentState(ByRef percentCompleted As Integer) As String Implements ILongRunningStatus.GetCurrentState

    ''' <summary>
    ''' Runs the delegate against fresh local lists, so no instance state is touched. It returns
    ''' prefixed copies, so a field named "abc" comes back as "Ext_abc".
    ''' </summary>
    Protected Shared Function GetCustomFieldsBase(ByVal PrepareFieldDelegate As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))) As DatabaseFieldInfo()
        Dim fieldInfos As New List(Of IFieldInfo), dbFields As New List(Of DatabaseFieldInfo)
        PrepareFieldDelegate.Invoke(fieldInfos, dbFields)
        Return TransformCustomFields(dbFields)
    End Function


    ''' <summary>
    ''' Refreshes the field lists first because the subclass builds from allFields, then asks for a
    ''' view-only creation.
    ''' </summary>
    Public Sub CreateExtensionInfo() Implements ISnapshotHelperBase.CreateExtensionInfo
        PrepareFields()
        Dim crParams = CreateTableParameters()
        crParams.ViewOnly = True
        DoCreateExtensionTable(crParams)
    End Sub

    ''' <summary>
    ''' A new parameter object is built on each call, so the ViewOnly flag set by
    ''' CreateExtensionInfo does not carry over into full rebuilds.
    ''' </summary>
    Private Shared Function CreateTableParameters() As CreateTableParameters
        Dim crParams As New CreateTableParameters
        With crParams
            .NativeCustomFields = ConnectionManager.CustomFieldsNative
        End With
        Return crParams
    End Function


    ''' <summary>
    ''' Full creation with default parameters, where ViewOnly is not set. DoCoreOuterWork calls it
    ''' when no ids restrict the run.
    ''' </summary>
    Protected Sub DoCreateExtensionTable()
        DoCreateExtensionTable(CreateTableParameters)
    End Sub

    ''' <summary>
    ''' Nothing means all objects and is passed through as Nothing. Otherwise duplicate ids collapse
    ''' into the set. newObjectIds does not affect the result.
    ''' </summary>
    Protected Shared Function GetParentIds(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid) As HashSet(Of Guid)
        If objectIds Is Nothing Then
            Return Nothing
        Else
            Return New HashSet(Of Guid)(objectIds)
        End If
    End Function

    ''' <summary>
    ''' Each flagged object type gets a full rebuild in this fixed order. Each helper is disposed
    ''' before the next is created, which releases its lock first.
    ''' </summary>
    Public Shared Sub Recreate(ByVal objectIds As ObjectTypeMask)
        If objectIds.Accounts Then
            Using nsh = New AccountsSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Contacts Then
            Using nsh = New ContactsSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Opportunities Then
            Using nsh = New OpportunitiesSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Quotations Then
            Using nsh = New QuotationsSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Sales Then
            Using nsh = New SalesSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Cases Then
            Using nsh = New CaseSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Leads Then
            Using nsh = New LeadSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Tasks Then
            Using nsh = New TaskSnapshotHelper
                nsh.DoWork()
            End Using
        End If
        If objectIds.Campaigns Then
            Using nsh = New CampaignSnapshotHelper
                nsh.DoWork()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The default has no extra columns. ValidateSnapshotFields skips the extra-column check when
    ''' this is Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property ExtraExtFields() As DatabaseFieldInfo()
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The table DDL is delegated to DatabaseHelper. The alias list it returns is then saved under
    ''' "Views" for this TableName, so the view columns can be matched to field definitions later.
    ''' </summary>
    Protected Function CreateExtensionTable(ByVal createPars As CreateTableParameters, _
                                            Optional ByVal extraSelectViewFields As String = "", _
                                            Optional ByVal extraJoinViewFields As String = "", _
                                            Optional ByVal extraViewWhere As String = "", _
                                            Optional ByVal restrictViewParameters As RestrictViewParameters? = Nothing) As ExtensionTableInfo
        Dim info = dbInstance.CreateExtensionTable(TableName, Ext, PkFieldName, _
                                                   allFields, extraSelectViewFields, extraJoinViewFields, _
                                                   extraViewWhere, ExtraExtFields, restrictViewParameters, createPars)

        'add to XML
        Dim viewFields = (From m In info.FieldAliasMappings Select m.Alias).ToArray
        If viewFields IsNot Nothing Then
            With LocalDb.LocalDatabase.Current.GetXmlSerializer(Of XmlViewFieldInfo())("Views", TableName)
                Dim list As New List(Of XmlViewFieldInfo)
                ' Fields and aliases are paired by position, and the shorter list sets the count.
                ' With 5 fields and 4 aliases, only 4 entries are saved and the last field is left
                ' out.
                For i As Integer = 0 To Math.Min(allFields.Count, viewFields.Length) - 1
                    Dim d2 As New XmlViewFieldInfo With {.FieldInfo = allFields(i), .ViewFieldName = viewFields(i)}
                    With d2
                        ' A field is hidden only when sourceFields has an entry at the same position.
                        If sourceFields.Count > i AndAlso Not sourceFields(i).Enabled Then
                            .Hidden = True
                        End If
                    End With
                    list.Add(d2)
                Next
                ' The whole array for this table is saved in one call.
                .Save(list.ToArray)
            End With
        End If
        Return info
    End Function

    ''' <summary>
    ''' Returns True only when a rebuild ran. PrepareFields must run first because the validation
    ''' compares against allFields.
    ''' </summary>
    Public Function RecreateAsNecessary() As Boolean Implements ISnapshotHelperBase.RecreateAsNecessary
        PrepareFields()
        If ValidateSnapshotFields() Then
            Return False
        Else
            DoWork()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Column names are matched ignoring case under the current culture. Any exception counts as a
    ''' mismatch, including a duplicate column name thrown by Dictionary.Add, and so does a null or
    ''' invalid reader. The caller then rebuilds.
    ''' </summary>
    Public Function ValidateSnapshotFields() As Boolean Implements ISnapshotHelperBase.ValidateSnapshotFields
        Dim nativeCustExist As New Dictionary(Of String, Type)(StringComparer.CurrentCultureIgnoreCase)
        Try
            Using dbInstance.CreateCommand(False)
                Using dbInstance.CreateIgnoreErrorScope(Nothing)
                    Using db = dbInstance.CreateCommand(False)
                        ' Select * is used only to read the column names and .NET types of the
                        ' existing extension table.
                        Using dr As WellaBex.DataLayer.ExclusiveDataReader = db.ExecuteReader("Select * from " & dbInstance.GetExtensionTableName(TableName, Ext))
                            If dr Is Nothing Then
                                Return False
                            End If
                            Using safeDr = New SafeExclusiveDataReader(dr)
                                If safeDr.IsValid = False Then
                                    Return False
                                End If
                                For i As Integer = 0 To safeDr.FieldCount - 1
                                    nativeCustExist.Add(safeDr.GetName(i), safeDr.GetFieldType(i))
                                Next
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch
            Return False
        End Try

        ' Extra columns are looked up by their raw Name, while fields from allFields are looked up
        ' with the Ext prefix below.
        Dim extraExtFields = Me.ExtraExtFields

        If extraExtFields IsNot Nothing Then
            For Each field In extraExtFields
                If Not nativeCustExist.ContainsKey(field.Name) Then
                    Return False
                End If
            Next
        End If

        ' For all object types, make sure the needed fields exist in the database
        Dim fieldType As Type
        For Each field In Me.allFields
            ' Column names take the form Ext, underscore, field name. With Ext "Acc" and field
            ' "Name", the lookup is "Acc_Name".
            Dim shortDbName = Ext & "_" & field.Name
            If Not nativeCustExist.ContainsKey(shortDbName) Then
                Return False
            End If
            fieldType = nativeCustExist(shortDbName)

            ' Check if the data type is correct
            If field.IsDate Then
                If fieldType IsNot GetType(DateTime) Then
                    Return False
                End If
            ElseIf field.IsNumeric Then
                If fieldType IsNot GetType(Decimal) Then
                    Return False
                End If
            Else
                If fieldType IsNot GetType(String) Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    Public Sub New()
        ' The lock is acquired before registration, so every registered instance already holds its
        ' lock.
        exclusiveLock = DatabaseHelper.DbFactory.CreatePreferredLock
        GCF.NotificationService.RegisterObject(Me)
    End Sub


    Public Shared Function GetFieldName(ByVal coreID As Guid) As String
        ' The "n" format gives 32 hex digits with no hyphens or braces.
        Return coreID.ToString("n")
    End Function
    Public Shared Function TransformFieldName(ByVal coreName As String) As String
        Return "Ext_" & coreName
    End Function
    ''' <summary>
    ''' Builds "Ext_" plus the 32-digit id. When isFormat is True it appends "_f", the same suffix
    ''' PopulateExtFieldsOnSql uses for the formatted-text column.
    ''' </summary>
    Public Shared Function TransformFieldName(ByVal coreID As Guid, ByVal isFormat As Boolean) As String
        Dim res = TransformFieldName(GetFieldName(coreID))
        Return If(isFormat, res & "_f", res)
    End Function

    Public ReadOnly Property AllFieldNames As String()
        Get
            ' This is empty until PrepareFields has run.
            Return (From x In allFields Select TransformFieldName(x.Name)).ToArray
        End Get
    End Property

    ''' <summary>
    ''' New objects are built instead of renaming in place, so the names in allFields stay
    ''' unprefixed for the column checks and SQL. Only the FieldType, Caption, Name, Format and Id
    ''' values are copied.
    ''' </summary>
    Private Shared Function TransformCustomFields(ByVal source As IEnumerable(Of DatabaseFieldInfo)) As DatabaseFieldInfo()
        Return (From x In source Select New DatabaseFieldInfo With _
            {
                .FieldType = x.FieldType,
                .Caption = x.Caption,
                .Name = TransformFieldName(x.Name),
                .Format = x.Format,
                .Id = x.Id
            }).ToArray
    End Function

    Public ReadOnly Property AllCustomFields As DatabaseFieldInfo() Implements ISnapshotHelperBase.AllCustomFields
        Get
            Return TransformCustomFields(allFields)
        End Get
    End Property


    ''' <summary>
    ''' When custom fields are native, this logs a warning once and returns False. The callers then
    ''' leave sql unset, and the field is skipped.
    ''' </summary>
    Private Function VerifyNotNativeSync() As Boolean
        If ConnectionManager.CustomFieldsNative Then
            GCF.LogService.LogWarningOnce("Attempt to rebuild Native-sync custom field")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The default yields nothing. With native custom fields, DoCoreOuterWork calls DoCoreWork only
    ''' if a subclass yields at least one id.
    ''' </summary>
    Protected Overridable Iterator Function ExtraFieldIds() As IEnumerable(Of Guid)
    End Function

    ''' <summary>
    ''' Each value gets a subquery returning v (stored value), f (display text) and id (object key).
    ''' The extension table is then updated from that subquery through an inner join, so objects
    ''' with no matching row keep their current column values.
    ''' </summary>
    Protected Sub PopulateExtFieldsOnSql(ByVal values As IEnumerable(Of DatabaseFieldAndValue))
        Dim viewName = Ext
        ' With Ext "Acc" and PkFieldName "AccountID", this gives t.[Acc_AccountID], the key column
        ' that subquery ids are joined on.
        Dim objectIdSql = String.Format("t.[{0}_{1}]", viewName, PkFieldName)
        Dim dtStart = Date.Now

        ' i is the position of the value in the sequence. It picks the special multivalue queries
        ' and names the join alias, and it advances even for skipped fields.
        Dim i = 0, removed = 0
        If ConnectionManager.CustomFieldsNative Then
            Dim extraFields = Me.ExtraExtFields
        End If
        For Each value In values
            'Prepare the select
            Dim sql As String = Nothing, convertName As String = Nothing, fieldId = value.FieldInfo.Id.ToString
            Dim forceString = False
            ' Multivalue fields collapse all selected items per object into one row, joining their
            ' ids into v and their names into f.
            If value.FieldInfo.FieldType = DatabaseFieldTypes.Multivalue Then
                Select Case TableName
                    Case "Accounts"
                        ' Chosen by position rather than by field id. For Accounts and Contacts,
                        ' the first value is filled from types and the second from products, so
                        ' the caller's order must put those two first.
                        Select Case i
                            Case 0
                                sql = "select dbo.StringJoin(dbo.GuidToStr(td.AccountTypeId)) v," & _
                                " dbo.StringJoin(tf.Name) f, " & _
                                "  td.AccountID id " & _
                                "from AccountAccountTypes td inner join AccountTypes tf on td.AccountTypeID=tf.AccountTypeID " & _
                                "group by td.AccountID"
                            Case 1
                                sql = "select dbo.StringJoin(dbo.GuidToStr(td.AccountProductId)) v," & _
                                " dbo.StringJoin(tf.Name) f," & _
                                " td.AccountID id " & _
                                "from AccountAccountProducts td inner join AccountProducts tf on td.AccountProductID=tf.AccountProductID " & _
                                "group by td.AccountID"
                            Case Else
                                If VerifyNotNativeSync() Then
                                    sql = String.Format("select dbo.StringJoin(dbo.GuidToStr(f.FeatureID)) v," & _
                                    " dbo.StringJoin(n.Name) f," & _
                                    "td.AccountID id " & _
                                    "from AccountDetailData td inner join ObjectFeatures f on td.AccountDetailDataID=f.ObjectID" & _
                                    " inner join NamedObjects n on f.FeatureID=n.Id " & _
                                    "where td.AccountDetailFieldID='{0}' " & _
                                    "group by td.AccountID", fieldId)
                                End If 'vNotNative
                        End Select
                    Case "Contacts"
                        Select Case i
                            Case 0
                                sql = "select dbo.StringJoin(dbo.GuidToStr(td.ContactTypeId)) v," & _
                                " dbo.StringJoin(tf.Name) f, " & _
                                "  td.ContactID id " & _
                                "from ContactContactTypes td inner join ContactTypes tf on td.contactTypeID=tf.ContactTypeID " & _
                                "group by td.ContactID"
                            Case 1
                                sql = "select dbo.StringJoin(dbo.GuidToStr(td.ContactProductId)) v," & _
                                " dbo.StringJoin(tf.Name) f," & _
                                " td.ContactID id " & _
                                "from ContactContactProducts td inner join ContactProducts tf on td.contactProductID=tf.ContactProductID " & _
                                "group by td.ContactID"
                            Case Else
                                If VerifyNotNativeSync() Then
                                    sql = String.Format("select dbo.StringJoin(dbo.GuidToStr(f.FeatureID)) v," & _
                                    " dbo.StringJoin(n.Name) f," & _
                                    "td.ContactID id " & _
                                    "from ContactDetailData td inner join ObjectFeatures f on td.ContactDetailDataID=f.ObjectID" & _
                                    " inner join NamedObjects n on f.FeatureID=n.Id " & _
                                    "where td.ContactDetailFieldID='{0}' " & _
                                    "group by td.ContactID", fieldId)
                                End If 'vNotNative
                        End Select
                    Case "Opportunities"
                        If VerifyNotNativeSync() Then
                            sql = String.Format("select dbo.StringJoin(dbo.GuidToStr(f.FeatureID)) v," & _
                                    " dbo.StringJoin(n.Name) f," & _
                                    "td.OpportunityID id " & _
                                    "from OpportunityDetailData td inner join ObjectFeatures f on td.OpportunityDetailDataID=f.ObjectID" & _
                                    " inner join NamedObjects n on f.FeatureID=n.Id " & _
                                    "where td.OpportunityDetailFieldID='{0}' " & _
                                    "group by td.OpportunityID", fieldId)
                        End If 'vNotNative

                    Case "Quotations"
                        If VerifyNotNativeSync() Then
                            sql = String.Format("select dbo.StringJoin(dbo.GuidToStr(f.FeatureID)) v," & _
                                    " dbo.StringJoin(n.Name) f," & _
                                    "td.QuotationID id " & _
                                    "from QuotationDetailData td inner join ObjectFeatures f on td.QuotationDetailDataID=f.ObjectID" & _
                                    " inner join NamedObjects n on f.FeatureID=n.Id " & _
                                    "where td.QuotationDetailFieldID='{0}' " & _
                                    "group by td.QuotationID", fieldId)
                        End If 'vNotNative
                    ' Other object types read from the shared generic tables and are keyed by
                    ' ParentId.
                    Case Else
                        If VerifyNotNativeSync() Then
                            sql = String.Format("select dbo.StringJoin(dbo.GuidToStr(f.FeatureID)) v," & _
                                    " dbo.StringJoin(n.Name) f," & _
                                    "td.ParentId id " & _
                                    "from ObjectDetailData td inner join ObjectFeatures f on td.ObjectDetailDataID=f.ParentId" & _
                                    " inner join NamedObjects n on f.FeatureID=n.Id " & _
                                    "where td.ObjectDetailFieldID='{0}' " & _
                                    "group by td.ParentId", fieldId)
                        End If 'vNotNative
                End Select
            ElseIf value.FieldInfo.IsDate Then
                If VerifyNotNativeSync() Then
                    ' Prefers the typed DateData. Otherwise it parses Data, or Notes when Data is
                    ' empty, and keeps only rows with at least one of those filled.
                    sql = String.Format("select IsNull(DateData,dbo.ParseDateTime(case when isnull(Data,'')='' then Notes else Data end)) v," & _
                                                                " Data f, ContactID id" & _
                                                                " from ContactDetailData td" & _
                                                                " where td.ContactDetailFieldId='{0}' and (not DateData is null or (not Data is null and Data<>'')" & _
                                                            " or (not Notes is null and Notes<>''))", fieldId)
                    ' These templates are written against the Contact tables. The flag marks them
                    ' for renaming to the actual object type below.
                    forceString = True
                End If 'vNotNative
            ElseIf value.FieldInfo.IsNumeric Then
                If VerifyNotNativeSync() Then
                    ' Prefers NumericData, otherwise parses the Data text. The raw Data text
                    ' becomes the formatted column.
                    sql = String.Format("select IsNull(NumericData,dbo.ParseMoney(Data)) v," & _
                                                               " Data f, ContactID id" & _
                                                               " from ContactDetailData td" & _
                                                               " where td.ContactDetailFieldId='{0}' and (not NumericData is null or (not Data is null and Data<>''))", fieldId)
                    forceString = True
                End If 'vNotNative
            ElseIf VerifyNotNativeSync() Then
                sql = String.Format("select Data v, Data f, ContactID id" & _
                                                               " from ContactDetailData td" & _
                                                               " where td.ContactDetailFieldId='{0}' and (not Data is null and Data<>'')", fieldId)
                forceString = True
            End If 'vNotNative
            ' sql stays Nothing when VerifyNotNativeSync refused, and the field is then skipped.
            If Not String.IsNullOrWhiteSpace(sql) Then
                If forceString Then
                    Select Case TableName
                        Case "Accounts"
                            ' For example, ContactDetailData becomes AccountDetailData, and
                            ' ContactID becomes AccountID.
                            sql = sql.Replace("Contact", "Account")
                        Case "Contacts"
                            sql = sql
                        Case "Opportunities"
                            sql = sql.Replace("Contact", "Opportunity")
                        Case "Quotations"
                            sql = sql.Replace("Contact", "Quotation")
                        Case Else
                            ' ContactID must become ParentID before the general replacement runs.
                            ' Done the other way round, it would turn into ObjectID instead.
                            sql = sql.Replace("ContactID", "ParentID").Replace("Contact", "Object")
                    End Select
                End If
                'Prepare the update
                Dim ta = "t" & i.ToString
                Dim b = New Text.StringBuilder("Update t Set "), f = New Text.StringBuilder(String.Format(" from {0}_{1} t", TableName, viewName))
                b.AppendFormat("t.[{0}_{1}]={2}.v, t.[{0}_{1}_f]={2}.f", viewName, value.FieldInfo.Name, ta)
                ' The result has the shape: Update t Set t.[Acc_Name]=t3.v, t.[Acc_Name_f]=t3.f
                ' from Accounts_Acc t INNER join (subquery)t3 on t.[Acc_AccountID]=t3.id, where
                ' the table is TableName_Ext.
                f.AppendFormat(" INNER join ({2}){0} on {1}={0}.id", ta, objectIdSql, sql)

                'Execute
                Using db = DatabaseHelper.Instance.CreateCommand(True)
                    ' Each field runs as its own command with a one-hour timeout, since a single
                    ' update can cover every object row.
                    db.SetTimeout(TimeSpan.FromHours(1))
                    b.Append(f)
                    db.ExecuteNonQuery(b.ToString)
                End Using
            End If
            i += 1
        Next

        Dim dtStop = Date.Now()
    End Sub

    Public Sub PrepareFields() Implements ISnapshotHelperBase.PrepareFields
        ' Both lists are cleared first, so repeated calls from DoWork or validation do not add
        ' duplicate fields.
        sourceFields.Clear()
        allFields.Clear()
        PrepareFieldDelegate.Invoke(sourceFields, allFields)
    End Sub

    Private Sub DoCoreOuterWork(ByVal objectIds() As Guid, ByVal newObjectIds() As Guid)
        ' The open connection and the ignore-error scope cover both table creation and the row
        ' work.
        Using dbInstance.LockOpenConnection()
        Using dbInstance.CreateIgnoreErrorScope(Nothing)
            ' When no ids are given, the table is recreated before DoCoreWork fills it.
            If objectIds Is Nothing Then
                DoCreateExtensionTable()
            End If
            If Not ConnectionManager.CustomFieldsNative OrElse ExtraFieldIds.Any Then
                DoCoreWork(objectIds, newObjectIds)
            End If
        End Using
        End Using

    End Sub

    Public Event Disposed As EventHandler Implements ILongRunningStatus.Disposed
    ''' <summary>
    ''' Errors while releasing the lock are swallowed. Disposed is raised only on an explicit
    ''' Dispose, and after the first call later calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Try
                If exclusiveLock IsNot Nothing Then
                    exclusiveLock.Dispose()
                End If
            Catch : End Try
            If disposing Then
                RaiseEvent Disposed(Me, EventArgs.Empty)
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' With no ids, this runs a full rebuild: the table is recreated and every row is processed.
    ''' </summary>
    Public Sub DoWork() Implements ISnapshotHelperBase.DoWork
        PrepareFields()
        DoCoreOuterWork(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' A Nothing sequence means a full rebuild. Otherwise the ids are materialized once into an
    ''' array.
    ''' </summary>
    Public Sub DoWork(ByVal ids As IEnumerable(Of System.Guid))
        PrepareFields()
        If ids Is Nothing Then
            DoCoreOuterWork(Nothing, Nothing)
        Else
            DoCoreOuterWork(ids.ToArray, Nothing)
        End If
    End Sub

    Public Sub DoWork(ByVal ids() As System.Guid)
        PrepareFields()
        DoCoreOuterWork(ids, Nothing)
    End Sub

    ''' <summary>
    ''' Keys are all affected ids, and keys with True are also passed as new. For example, {A: True,
    ''' B: False} gives objectIds [A, B] and newObjectIds [A].
    ''' </summary>
    Public Sub DoWork(ByVal ids As Dictionary(Of Guid, Boolean))
        PrepareFields()
        If ids Is Nothing Then
            DoCoreOuterWork(Nothing, Nothing)
        Else
            DoCoreOuterWork(ids.Keys.ToArray, (From x In ids Where x.Value Select x.Key).ToArray)
        End If
    End Sub

    Protected Shared Function GetVisibleValue(ByVal fmt As IFormattable) As String
        ' Nothing shows as "?". Otherwise the value uses its default format with a null provider.
        Return If(fmt Is Nothing, "?", fmt.ToString(Nothing, Nothing))
    End Function


End Class

''' <summary>
''' One saved view column, linking the view alias to its field definition and whether it is hidden.
''' </summary>
Public Class XmlViewFieldInfo
    Public Property FieldInfo As DatabaseFieldInfo
    Public Property ViewFieldName As String
    Public Property Hidden As Boolean

    Public Overrides Function ToString() As String
        ' Shows the view alias followed by the field caption.
        Return String.Format("{0} - {1}", ViewFieldName, FieldInfo.Caption)
    End Function
End Class
