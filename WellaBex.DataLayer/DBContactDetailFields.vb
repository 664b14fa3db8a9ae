' Maps four database tables, CompetitorEvaluation, ContactDetailData, ContactDetailFields and
' ContactNotes, onto one type each, whose fields mirror the row's columns. Each method opens its
' own CommandHelper from DatabaseHelper.Instance.CreateCommand, fills named parameters from fields
' or arguments and runs a literal SQL statement. Writing methods pass True to CreateCommand and
' every Select method passes False. Select methods are Shared and return an ExclusiveDataReader
' for the caller to read, while Insert and Update work on the instance's current fields. Deletes
' first ask DatabaseHelper.CheckAllowDelete and commit its helper afterwards, and the three
' classes report their writes to DataSyncHelper, which the contact detail data structure never
' calls; the Core import is compiled in only when SERVER is defined.
#If SERVER Then
Imports WellaBex.Core

#End If
''' <summary>
''' One row of CompetitorEvaluation, linked to an opportunity and an account through OpportunityId
''' and AccountId. Its id field is the key matched by every statement below and is also what IHasId
''' exposes.
''' </summary>
Public NotInheritable Class TCompetitorEvaluation
    Implements IHasId

#Region " Constructors "
    Public Sub New()
    End Sub 'New
#End Region

#Region " Private Member Variables "
    ''' <summary>
    ''' Row key. Insert resets it to Guid.Empty when the insert is not reported as done, so an empty
    ''' id after Insert signals that no row was written.
    ''' </summary>
    Private _competitorEvaluationId As Guid
    Private _position As String
    Private _rank As Int32
    Private _uniqueAdvantage As String
    Private _accountId As Guid
    Private _opportunityId As Guid
#End Region

#Region " Public Properties "
    Public Property CompetitorEvaluationId() As Guid
        Get
            Return _competitorEvaluationId
        End Get
        Set(ByVal Value As Guid)
            _competitorEvaluationId = Value
        End Set
    End Property
    Public Property Position() As String
        Get
            Return _position
        End Get
        Set(ByVal Value As String)
            _position = Value
        End Set
    End Property
    Public Property Rank() As Int32
        Get
            Return _rank
        End Get
        Set(ByVal Value As Int32)
            _rank = Value
        End Set
    End Property
    Public Property UniqueAdvantage() As String
        Get
            Return _uniqueAdvantage
        End Get
        Set(ByVal Value As String)
            _uniqueAdvantage = Value
        End Set
    End Property
    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal Value As Guid)
            _opportunityId = Value
        End Set
    End Property
    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal Value As Guid)
            _accountId = Value
        End Set
    End Property
#End Region

#Region " Public Methods "

    '** Delete
    Public Shared Function Delete(ByVal competitorEvaluationId As Guid, ByVal args As DeleteArgs) As Boolean
        ' Nothing is deleted when CheckAllowDelete refuses. False is then returned, the same value
        ' as a DELETE that did not succeed, so the result alone does not tell the two apart.
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(competitorEvaluationId)
        If helper.Allowed = False Then Return False
        Dim succeeded As Boolean = False
        ' The command is disposed before Commit and the sync registration run, so those two steps
        ' happen outside it.
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_CompetitorEvaluationId", competitorEvaluationId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [CompetitorEvaluation] WHERE [CompetitorEvaluationId]=@i_CompetitorEvaluationId", CommandType.Text, succeeded)
        End Using
        ' Commit and RegisterDelete run whether or not the DELETE succeeded.
        helper.Commit(args)
        ' Registered by type and id rather than by an instance, since this Shared method has none.
        DataSyncHelper.RegisterDelete(GetType(TCompetitorEvaluation), competitorEvaluationId)
        Return succeeded
    End Function

    '** Insert
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        ' The execute call below is given this flag, and its value afterwards decides both the id
        ' reset and the sync registration.
        Dim inserted As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The key goes in through AddID, while Update and the selects pass their ids with
            ' AddParameter.
            oDatabaseHelper.AddID("@i_Id", Me._competitorEvaluationId)
            oDatabaseHelper.AddParameter("@i_Position", Me._position)
            oDatabaseHelper.AddParameter("@i_Rank", Me._rank)
            oDatabaseHelper.AddParameter("@i_UniqueAdvantage", Me._uniqueAdvantage)
            oDatabaseHelper.AddParameter("@i_OpportunityId", Me._opportunityId)
            oDatabaseHelper.AddParameter("@i_AccountId", Me._accountId)
            ' A single UtcNow reading feeds both stamps, so a new row's LastEditDate equals its
            ' CreationDate; later updates move only LastEditDate.
            Dim n As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", n)
            oDatabaseHelper.AddParameter("@Creation", n)
            ' Update for the same parentItem travels with the INSERT as a delegate; whether and
            ' when it is called is decided inside ExecuteNonQuery.
            oDatabaseHelper.ExecuteNonQuery( _
              "INSERT INTO [CompetitorEvaluation] " & _
              "([CompetitorEvaluationId],[Position],[Rank],[OpportunityId],[UniqueAdvantage],[AccountId],[LastEditDate],[CreationDate]) " & _
              "VALUES (@i_Id,@i_Position,@i_Rank,@i_OpportunityId,@i_UniqueAdvantage,@i_AccountId,@LastEdit,@Creation)", Function() Me.Update(parentItem), inserted)
        End Using
        ' When inserted stays False the id is cleared to Guid.Empty. Only when it is True is the
        ' insert registered for synchronisation with parentItem.
        If inserted = False Then
            Me._competitorEvaluationId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return inserted
    End Function

    '** SelectOne
    Public Shared Function SelectOne(ByVal competitorEvaluationId As Guid) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_CompetitorEvaluationId", competitorEvaluationId)
            ' The reader is created inside the Using block and returned after the block ends.
            ' succeeded is filled in but not passed back to the caller.
            Reader = oDatabaseHelper.ExecuteReader("SELECT * FROM [CompetitorEvaluation] WHERE [CompetitorEvaluationId]=@i_CompetitorEvaluationId", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function

    '** SelectAll
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' No ORDER BY, so rows come back in whatever order the database gives.
            Reader = oDatabaseHelper.ExecuteReader("SELECT * FROM [CompetitorEvaluation]", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function

    '** SelectAllForOpportunity
    Public Shared Function SelectAllForOpportunity(ByVal opportunityId As Object) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' opportunityId is typed Object, so AddParameter receives whatever the caller passes,
            ' not only a Guid.
            oDatabaseHelper.AddParameter("@i_OpportunityId", opportunityId)
            Reader = oDatabaseHelper.ExecuteReader("SELECT * FROM [CompetitorEvaluation] WHERE [OpportunityId]=@i_OpportunityId", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function

    '** Update
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The key is only matched in WHERE and never changed by this statement.
            oDatabaseHelper.AddParameter("@i_CompetitorEvaluationId", Me._competitorEvaluationId)
            oDatabaseHelper.AddParameter("@i_Position", Me._position)
            oDatabaseHelper.AddParameter("@i_Rank", Me._rank)
            oDatabaseHelper.AddParameter("@i_UniqueAdvantage", Me._uniqueAdvantage)
            oDatabaseHelper.AddParameter("@i_AccountId", Me._accountId)
            oDatabaseHelper.AddParameter("@i_OpportunityId", Me._opportunityId)
            ' @LastEditDate in the SET list is not added by name in this method; AddTimestamp is
            ' the call the statement relies on for it, so it must stay before the execute.
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery( _
            "UPDATE [CompetitorEvaluation] SET " & _
            "[Position]=@i_Position,[Rank]=@i_Rank,[OpportunityId]=@i_OpportunityId,[UniqueAdvantage]=@i_UniqueAdvantage,[AccountId]=@i_AccountId," & _
            "[LastEditDate]=@LastEditDate" & _
            " WHERE [CompetitorEvaluationId]=@i_CompetitorEvaluationId", CommandType.Text, succeeded)
        End Using
        ' The update is registered with DataSyncHelper whether or not succeeded came back True.
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return succeeded
    End Function
#End Region

#Region " IHasId "
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            ' Reads through the public property, which returns the same field the other classes
            ' read directly.
            Return Me.CompetitorEvaluationId
        End Get
    End Property
#End Region

End Class

''' <summary>
''' A Serializable value type holding one ContactDetailData row: the value one contact has for one
''' ContactDetailFields entry. Because it is a structure, every assignment copies it, so the id
''' Insert writes back is seen only on the variable Insert was called on.
''' </summary>
<Serializable()> Public Structure TContactDetailData

#Region " Private Member Variables "
    Private _detailDataId As Guid
    Private _detailFieldId As Guid
    Private _contactId As Guid
    Private _data As String
    Private _DetailsStamp As DateTime
    ''' <summary>
    ''' DateData and NumericData are nullable and are written next to the text in Data by both
    ''' Insert and UpdateInner.
    ''' </summary>
    Private _DateData As Nullable(Of Date)
    Private _NumericData As Nullable(Of Decimal)

#End Region

#Region " Constants "
    ''' <summary>
    ''' The same column list that SelectOne, SelectForContacts and SelectForContact spell out,
    ''' without any WHERE clause.
    ''' </summary>
    Private Const SQL_SELECT As String = "SELECT ContactDetailDataId, ContactId, Data," & _
             "ContactDetailFieldId, Notes,NumericData,DateData,CreationDate,LastEditDate from ContactDetailData "
#End Region

#Region " Public Properties "
    Public Property ContactDetailDataId() As Guid
        Get
            Return _detailDataId
        End Get
        Set(ByVal Value As Guid)
            _detailDataId = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns when this Data was created. (used for resolving conflicts)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DetailsStamp() As DateTime
        Get
            Return _DetailsStamp
        End Get
        Set(ByVal value As DateTime)
            _DetailsStamp = value
        End Set
    End Property

    ''' <summary>
    ''' Together with ContactId this forms the pair Insert uses to look for an existing row before
    ''' adding one.
    ''' </summary>
    Public Property ContactDetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As Guid)
            _detailFieldId = Value
        End Set
    End Property

    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal Value As Guid)
            _contactId = Value
        End Set
    End Property

    Public Property DateData() As Nullable(Of Date)
        Get
            Return _DateData
        End Get
        Set(ByVal value As Nullable(Of Date))
            _DateData = value
        End Set
    End Property

    Public Property NumericData() As Nullable(Of Decimal)
        Get
            Return _NumericData
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            _NumericData = value
        End Set
    End Property

    Public Property Data() As String
        Get
            ' Nothing and empty both read back as "", so every write that goes through this
            ' property hands AddParameterNotNull a non-Nothing string; the field itself still
            ' keeps whatever was set.
            If String.IsNullOrEmpty(_data) Then Return ""
            Return Me._data
        End Get
        Set(ByVal Value As String)
            Me._data = Value
        End Set
    End Property
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Inserts this record in the database.
    ''' </summary>
    ''' <param name="parentItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim inserted As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' Field and contact parameters are added first because the lookup below needs them
            ' before any other parameter exists.
            oDatabaseHelper.AddParameter("@i_DetailFieldId", Me._detailFieldId)
            oDatabaseHelper.AddParameter("@i_ContactId", Me._contactId) ' Contact to which this data belongs
            ''Check if this already exists, in which case we will update it.
            If Me._detailDataId = Guid.Empty Then
                ' The lookup runs only when no id was set, matching on the contact and field pair.
                Dim exists As Object = oDatabaseHelper.ExecuteScalar("Select ContactDetailDataId from ContactDetailData Where ContactId=@i_ContactId And ContactDetailFieldId=@i_DetailFieldId")
                ' A Nothing result becomes Guid.Empty. Example: a contact that already has a value
                ' for this field gives that row's id, so the branch below updates it; a first
                ' value for the field gives Guid.Empty and the INSERT path runs.
                Me._detailDataId = If(exists Is Nothing, Guid.Empty, CType(exists, Guid))
                If Me._detailDataId <> Guid.Empty Then
                    ' Returning here disposes the command through Using and no INSERT runs. The
                    ' result is UpdateInner's success flag.
                    Return UpdateInner(oDatabaseHelper)
                End If
            End If
            ' Reached either with an id the caller set or with Guid.Empty after the lookup found
            ' nothing.
            oDatabaseHelper.AddID("@i_Id", Me._detailDataId)
            ' Data goes through the property, so an empty or Nothing text is written as "",
            ' whereas the nullable date and number go through AddParameter.
            oDatabaseHelper.AddParameterNotNull("@i_Data", Me.Data)
            oDatabaseHelper.AddParameter("@i_DateData", Me.DateData)
            oDatabaseHelper.AddParameter("@i_NumericData", Me.NumericData)
            Dim n As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", n)
            oDatabaseHelper.AddParameter("@Creation", n)
            ' A lambda inside a structure cannot use Me, so the fields are copied into current and
            ' the delegate below calls Update on that copy; anything the copy changes does not
            ' reach this instance.
            Dim current As TContactDetailData = Me

            ' If the delegate runs, current.Update sees the copy's id, and an empty id there sends
            ' it back into Insert.
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [ContactDetailData] " & _
                            "([ContactDetailDataId],[ContactDetailFieldId],[ContactId],[Data],[DateData],[NumericData],[LastEditDate],[CreationDate]) " & _
                            "VALUES (@i_Id,@i_DetailFieldId,@i_ContactId,@i_Data,@i_DateData,@i_NumericData,@LastEdit,@Creation)", _
                            Function() current.Update(parentItem), inserted)
            ' The id is cleared only on this path, and no DataSyncHelper registration follows on
            ' either path.
            If inserted = False Then
                Me._detailDataId = Guid.Empty
            End If
        End Using
        Return inserted
    End Function

    ''' <summary>
    ''' Selects the record with the given DetailDataId.
    ''' </summary>
    ''' <param name="DetailDataId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectOne(ByVal DetailDataId As Guid) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
            ' Every column is named explicitly, in the same order as SQL_SELECT.
            Reader = oDatabaseHelper.ExecuteReader( _
              "SELECT ContactDetailDataId, ContactId, Data," & _
             "ContactDetailFieldId, Notes,NumericData,DateData,CreationDate,LastEditDate from ContactDetailData  " & _
             "WHERE (ContactDetailData.[ContactDetailDataId]=@i_DetailDataId)", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function

    ''' <summary>
    ''' Returns a SqlDataReader containing all the ContactDetailData for a given set of contacts
    ''' </summary>
    ''' <param name="ids">The ids of the contacts to load for.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectAllValues(ByVal ids As HashSet(Of Guid)) As ExclusiveDataReader
        ' One query for all the given contacts. On an AccessViolationException with non-Nothing
        ' ids it calls itself once with Nothing; when ids is already Nothing the exception is
        ' rethrown, so the retry cannot repeat.
        Try
            Dim succeeded As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

                Dim WhereClause As String = ""
                ' AppendWhereIDs builds the ContactDetailData.ContactId condition from ids into
                ' WhereClause. When it leaves the string empty, neither step below adds anything
                ' and the query has no WHERE clause.
                DatabaseHelper.AppendWhereIDs(WhereClause, "ContactDetailData.ContactId", ids)
                ' Example: a built condition C becomes " WHERE (C)", the parentheses keeping it
                ' grouped as one term.
                If WhereClause.Length > 0 Then WhereClause = "(" & WhereClause & ")"
                If WhereClause.Length > 0 Then WhereClause = " WHERE " & WhereClause
                ' This select omits CreationDate and LastEditDate and orders its columns
                ' differently from SelectOne, so its column ordinals do not match SelectOne's.
                Return oDatabaseHelper.ExecuteReader( _
                    "SELECT ContactDetailDataId,ContactDetailFieldId,ContactId, Data,Notes,NumericData,DateData FROM ContactDetailData " & WhereClause)
            End Using
        Catch ex As AccessViolationException
            If ids Is Nothing Then Throw
            Return SelectAllValues(Nothing)
        End Try

    End Function
    Public Shared Function SelectForContacts(ByVal contactIds As IEnumerable(Of Guid)) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sqlBuilder As New Text.StringBuilder()
            Dim iCount As Integer = 0
            For Each cId As Guid In contactIds
                ' A comma goes before every name after the first, so the list never ends in a
                ' separator.
                If (iCount > 0) Then
                    sqlBuilder.Append(",")
                End If
                Dim sId = "@i_ContactId" & iCount.ToString()
                oDatabaseHelper.AddParameter(sId, cId)
                iCount += 1
                sqlBuilder.Append(sId)
            Next

            Reader = oDatabaseHelper.ExecuteReader( _
                "SELECT ContactDetailDataId, ContactId, Data,ContactDetailFieldId, Notes,NumericData,DateData,CreationDate,LastEditDate from ContactDetailData  " & _
                "WHERE ContactId IN (" & sqlBuilder.ToString() & ")", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function

    ''' <summary>
    ''' Selects all contactDetails for a given contact
    ''' </summary>
    ''' <param name="contactId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectForContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            ' Same columns as SelectForContacts, matched against a single contact.
            Reader = oDatabaseHelper.ExecuteReader( _
                "SELECT ContactDetailDataId, ContactId, Data,ContactDetailFieldId, Notes,NumericData,DateData,CreationDate,LastEditDate from ContactDetailData  " & _
                "Where ContactId = @i_ContactId ", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function
    ''' <summary>
    ''' Updates this record in the database.
    ''' </summary>
    ''' <param name="parentItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        ' A record with no id is routed to Insert, which may still find and update an existing row
        ' for the same contact and field.
        If (_detailDataId = Guid.Empty) Then
            Return Insert(parentItem)
        End If
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The command is opened here and UpdateInner only fills and runs it, which lets Insert
            ' run the same UPDATE on its own open command.
            Return UpdateInner(oDatabaseHelper)
        End Using
    End Function
    'A common routine for updating a detailData (maybe this should be shared by all the code).
    Private Function UpdateInner(ByVal oDatabaseHelper As CommandHelper) As Boolean
        ' Writes every column except the key and CreationDate, matching on ContactDetailDataId,
        ' and returns the execute's success flag. It never disposes the helper; the caller keeps
        ' that.
        Dim succeeded As Boolean = False
        oDatabaseHelper.AddParameter("@i_DetailDataId", Me._detailDataId)
        oDatabaseHelper.AddParameter("@i_DetailFieldId", Me._detailFieldId)
        oDatabaseHelper.AddParameter("@i_ContactId", Me._contactId)
        oDatabaseHelper.AddParameterNotNull("@i_Data", Me.Data)
        oDatabaseHelper.AddParameter("@i_NumericData", Me.NumericData)
        oDatabaseHelper.AddParameter("@i_DateData", Me.DateData)
        ' @LastEditDate is supplied only by this call, so it must stay before the execute.
        oDatabaseHelper.AddTimestamp()
        oDatabaseHelper.ExecuteNonQuery("UPDATE [ContactDetailData] SET " & _
            "[ContactDetailFieldId] = @i_DetailFieldId," & _
            "[Data] = @i_Data,[NumericData]=@i_NumericData,[DateData]=@i_DateData,[ContactId] = @i_ContactId," & _
            "[LastEditDate]=@LastEditDate" & _
            " WHERE [ContactDetailDataId] = @i_DetailDataId", CommandType.Text, succeeded)
        Return succeeded
    End Function
#End Region

End Structure

''' <summary>
''' Definition of one field a contact can hold a value for; ContactDetailData rows point to it
''' through ContactDetailFieldId. SelectAll lists fields by Name, while Order is assigned when a
''' field is inserted.
''' </summary>
Public NotInheritable Class TContactDetailFields
    Implements IHasId

#Region " Constructors "
    Public Sub New()
    End Sub 'New

#End Region

#Region " Private Member Variables "
    Private _detailFieldId As Guid
    Private _dataType As String
    Private _dataFormat As String
    Private _dropDownValues As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Set by Insert to one above the largest stored Order, then written unchanged by every Update.
    ''' </summary>
    Private _order As Int32
    Private _enabled As Boolean
#End Region

#Region " Public Properties "
    Public Property ContactDetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As Guid)
            _detailFieldId = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property
    Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal Value As String)
            _dataType = Value
        End Set
    End Property
    Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal Value As String)
            _dataFormat = Value
        End Set
    End Property
    Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal Value As String)
            _dropDownValues = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property

    Public Property Order() As Int32
        Get
            Return _order
        End Get
        Set(ByVal Value As Int32)
            _order = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            _enabled = Value
        End Set
    End Property
#End Region

#Region " Public Methods "

    '** Delete
    Public Shared Function Delete(ByVal detailFieldId As Guid, ByVal args As DeleteArgs) As Boolean
        ' Permission is checked with the id alone before any command is opened, and a refusal
        ' returns False without touching the table.
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(detailFieldId)
        If helper.Allowed = False Then Return False
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailFieldId", detailFieldId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [ContactDetailFields] " & _
                "WHERE [ContactDetailFieldId]=@i_DetailFieldId", CommandType.Text, succeeded)
        End Using
        ' Commit and RegisterDelete run whether or not the DELETE succeeded.
        helper.Commit(args)
        DataSyncHelper.RegisterDelete(GetType(TContactDetailFields), detailFieldId)
        Return succeeded
    End Function

    ' Insert
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim inserted As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim m As Object
            Dim order As Int32 = 1
            ' Max over an empty table comes back as DBNull, which leaves order at 1. Example:
            ' stored orders 2, 5 and 9 give 9, so the new field gets 10. CInt of Nothing is 0, so
            ' a Nothing result also gives 1.
            m = oDatabaseHelper.ExecuteScalar("Select Max([Order]) FROM [ContactDetailFields]", CommandType.Text, inserted)
            If Not m Is DBNull.Value Then
                order += CInt(m)
            End If
            oDatabaseHelper.AddID("@i_Id", Me._detailFieldId)
            oDatabaseHelper.AddParameter("@i_Name", Me._name)
            oDatabaseHelper.AddParameter("@i_DataType", Me._dataType)
            oDatabaseHelper.AddParameter("@i_DataFormat", Me._dataFormat)
            oDatabaseHelper.AddParameter("@i_DropDownValues", Me._dropDownValues)
            oDatabaseHelper.AddParameter("@i_Description", Me._description)
            ' The computed order is kept in _order as well as written to the row, so a later
            ' Update writes the same value.
            Me._order = order
            oDatabaseHelper.AddParameter("@i_Order", Me._order)
            oDatabaseHelper.AddParameter("@i_Enabled", Me._enabled)
            Dim n As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", n)
            oDatabaseHelper.AddParameter("@Creation", n)
            ' The delegate calls this instance's Update, which writes the same fields, including
            ' the order just computed.
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [ContactDetailFields] " & _
            "([ContactDetailFieldId],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) " & _
            "VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Me.Update(parentItem), inserted)
        End Using
        ' When inserted stays False the id is cleared to Guid.Empty. Only when it is True is the
        ' insert registered for synchronisation with parentItem.
        If inserted = False Then
            Me._detailFieldId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return inserted
    End Function


    '** SelectOne
    Public Shared Function SelectOne(ByVal detailFieldId As Guid) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailFieldId", detailFieldId)
            Reader = oDatabaseHelper.ExecuteReader("SELECT * FROM [ContactDetailFields] " & _
                "WHERE [ContactDetailFieldId]=@i_DetailFieldId", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function


    '** SelectAll
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' Sorted by Name, not by the Order column.
            Reader = oDatabaseHelper.ExecuteReader("SELECT * FROM [ContactDetailFields] ORDER BY [Name]", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function


    '** Update
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The key parameter is named @i_Id here and is only matched in WHERE, never rewritten.
            oDatabaseHelper.AddParameter("@i_Id", Me._detailFieldId)
            oDatabaseHelper.AddParameter("@i_Name", Me._name)
            oDatabaseHelper.AddParameter("@i_DataType", Me._dataType)
            oDatabaseHelper.AddParameter("@i_DataFormat", Me._dataFormat)
            oDatabaseHelper.AddParameter("@i_DropDownValues", Me._dropDownValues)
            oDatabaseHelper.AddParameter("@i_Description", Me._description)
            oDatabaseHelper.AddParameter("@i_Order", Me._order)
            oDatabaseHelper.AddParameter("@i_Enabled", Me._enabled)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery("UPDATE [ContactDetailFields] SET " & _
                "[DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled," & _
                "[LastEditDate]=@LastEditDate" & _
                " WHERE [ContactDetailFieldId] = @i_Id", CommandType.Text, succeeded)
        End Using
        ' Registration happens even when succeeded is False.
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return succeeded
    End Function
#End Region

#Region " IHasId "
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            Return Me._detailFieldId
        End Get
    End Property
#End Region

End Class

''' <summary>
''' One note attached to a contact, with an owner and an optional KeyId. SelectAllByContact returns
''' either whole rows or only key columns, depending on the FillRecordParameters mode.
''' </summary>
Public NotInheritable Class TContactNotes
    Implements IHasId

#Region " Constructors "
    Public Sub New()
    End Sub 'New
#End Region

#Region " Private Member Variables "
    Private _contactNoteId As Guid
    Private _contactId As Guid
    Private _ownerId As Guid
    Private _note As String
    Private _date As DateTime
    ''' <summary>
    ''' Nullable, so a note may have no KeyId. It is one of the key columns returned in the
    ''' ExistsWithKeyFields mode.
    ''' </summary>
    Private _KeyId As Nullable(Of Guid)
#End Region

#Region " Public Properties "
    Public Property ContactNoteId() As Guid
        Get
            Return _contactNoteId
        End Get
        Set(ByVal Value As Guid)
            _contactNoteId = Value
        End Set
    End Property
    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal Value As Guid)
            _contactId = Value
        End Set
    End Property
    Public Property OwnerId() As Guid
        Get
            Return _ownerId
        End Get
        Set(ByVal Value As Guid)
            _ownerId = Value
        End Set
    End Property
    ''' <summary>
    ''' Read from and written to the [Date] column. The property is named NoteDate, but its
    ''' attribute carries the name Date, which matches the column.
    ''' </summary>
    <PacketObjectProperty("Date")> Public Property NoteDate() As DateTime
        Get
            Return _date
        End Get
        Set(ByVal Value As DateTime)
            _date = Value
        End Set
    End Property
    Public Property KeyId() As Nullable(Of Guid)
        Get
            Return _KeyId
        End Get
        Set(ByVal Value As Nullable(Of Guid))
            _KeyId = Value
        End Set
    End Property
    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal Value As String)
            _note = Value
        End Set
    End Property
#End Region

#Region " Public Methods "

    '** Delete
    Public Shared Function Delete(ByVal noteId As Guid, ByVal args As DeleteArgs) As Boolean
        ' Asked with the note id alone; a refusal returns False before any command exists.
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(noteId)
        If helper.Allowed = False Then Return False
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_NoteId", noteId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [ContactNotes] WHERE [ContactNoteId]=@i_NoteId", CommandType.Text, succeeded)
        End Using
        ' Commit and RegisterDelete run whether or not the DELETE succeeded.
        helper.Commit(args)
        DataSyncHelper.RegisterDelete(GetType(TContactNotes), noteId)
        Return succeeded
    End Function

    '** Insert
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim inserted As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddID("@i_Id", Me._contactNoteId)
            oDatabaseHelper.AddParameter("@i_Date", Me._date)
            ' The note text goes in through AddParNText rather than AddParameter, here and in
            ' Update.
            oDatabaseHelper.AddParNText("@i_Note", Me._note)
            oDatabaseHelper.AddParameter("@i_ContactId", Me._contactId)
            oDatabaseHelper.AddParameter("@i_OwnerId", Me._ownerId)
            ' Passed through the property as a Nullable(Of Guid); how an absent value is bound is
            ' left to AddParameter.
            oDatabaseHelper.AddParameter("@keyId", Me.KeyId)
            Dim n As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", n)
            oDatabaseHelper.AddParameter("@Creation", n)
            oDatabaseHelper.ExecuteNonQuery( _
              "INSERT INTO [ContactNotes] " & _
              "([ContactNoteId],[ContactId],[OwnerId],[Note],[Date],[KeyId],[LastEditDate],[CreationDate]) " & _
              "VALUES (@i_Id,@i_ContactId,@i_OwnerId,@i_Note,@i_Date,@keyId,@LastEdit,@Creation)", Function() Me.Update(parentItem), inserted)
        End Using
        ' When inserted stays False the id is cleared to Guid.Empty. Only when it is True is the
        ' insert registered for synchronisation with parentItem.
        If inserted = False Then
            Me._contactNoteId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return inserted
    End Function

    '** SelectOne
    Public Shared Function SelectOne(ByVal noteId As Guid) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_NoteId", noteId)
            ' Returns all columns, unlike the mode-driven query in SelectAllByContact.
            Reader = oDatabaseHelper.ExecuteReader("SELECT * FROM [ContactNotes] WHERE [ContactNoteId]=@i_NoteId", CommandType.Text, succeeded)
        End Using
        Return Reader
    End Function

    '** SelectAllByContact
    Public Shared Function SelectAllByContact(ByVal contactId As Guid, ByVal fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim Reader As ExclusiveDataReader
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            Dim sqlStatement As String
            ' ExistsOnly asks GetSelect for just ContactNoteId, and ExistsWithKeyFields asks for
            ' ContactNoteId, OwnerId and KeyId, both without ordering. Every other mode reads
            ' whole rows ordered by [Date].
            Select Case fillRecords.Mode
                Case GetRecordsMode.ExistsOnly
                    sqlStatement = fillRecords.GetSelect("ContactNoteId", " ContactNotes") & " Where ContactId = @i_ContactId"
                Case GetRecordsMode.ExistsWithKeyFields
                    sqlStatement = fillRecords.GetSelect("ContactNoteId,OwnerId,KeyId", " ContactNotes") & " Where ContactId = @i_ContactId"
                Case Else
                    sqlStatement = "SELECT * FROM [ContactNotes] WHERE [ContactId]=@i_ContactId ORDER BY [Date]"
            End Select
            ' This overload of ExecuteReader takes only the SQL text, with no command type and no
            ' success flag.
            Reader = oDatabaseHelper.ExecuteReader(sqlStatement)
        End Using
        Return Reader
    End Function

    '** Update
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim succeeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' ContactId and OwnerId are rewritten too, so changing those fields before calling
            ' Update moves the note to another contact or owner.
            oDatabaseHelper.AddParameter("@i_Date", Me._date)
            oDatabaseHelper.AddParNText("@i_Note", Me._note)
            oDatabaseHelper.AddParameter("@i_ContactNoteId", Me._contactNoteId)
            oDatabaseHelper.AddParameter("@i_ContactId", Me._contactId)
            oDatabaseHelper.AddParameter("@i_OwnerId", Me._ownerId)
            oDatabaseHelper.AddParameter("@keyId", Me.KeyId)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery( _
            "UPDATE [ContactNotes] SET " & _
            "[Date]=@i_Date,[Note]=@i_Note,[ContactId]=@i_ContactId,[OwnerId]=@i_OwnerId,[KeyId]=@keyId," & _
            "[LastEditDate]=@LastEditDate" & _
            " WHERE [ContactNoteId] = @i_ContactNoteId", CommandType.Text, succeeded)
        End Using
        ' Registered whether or not the UPDATE reported success.
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return succeeded
    End Function
#End Region

#Region " IHasId "
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            ' Returns the key field directly, the same value the ContactNoteId property gives.
            Return Me._contactNoteId
        End Get
    End Property
#End Region

End Class
