' Maps rows of the Quotations table to an in-memory object and back, and builds the SQL used to
' read them. An instance carries the column values; Insert and Update write them with
' parameterized commands and, on success, report the change to DataSyncHelper. The shared Delete
' removes a row by id after a permission check. Each shared Select method builds on GetSqlSelect
' and returns an open ExclusiveDataReader. Several columns are written only when a feature flag on
' another type is on, so Insert and Update build their column lists at run time, and
' SelectAllQuotations and CountAllQuotations report over a quote-date range.
Imports WellaBex.DAL.Sql
''' <summary>
''' Overrides CommonData from CloneTableBase, so the id and document number live in a CDocument
''' rather than in fields of this class.
''' </summary>
Public NotInheritable Class TQuotations
    Inherits CloneTableBase
    Implements IHasId

    ''' <summary>
    ''' Backing store for the id and document number; the CommonData getter creates it on first
    ''' read, so reading through the property never yields Nothing.
    ''' </summary>
    Private _commonData As WellaBex.CommonData.CDocument
    Private _description As String
    Private _status As String
    Private _quoteDate As DateTime
    Private _expDate As DateTime
    Private _sh As Decimal
    Private _rate As Single
    ''' <summary>
    ''' Nullable, so an instance whose TermId was never set writes a null TermId, while the TermId
    ''' getter reports Guid.Empty in that case.
    ''' </summary>
    Private _termId As System.Nullable(Of Guid)
    Private _accountId As Guid
    Private _contactId As Guid
    Private _btAddress1 As String
    Private _btAddress2 As String
    Private _btCity As String
    Private _btState As String
    Private _btZip As String
    Private _stAddress1 As String
    Private _stAddress2 As String
    Private _stCity As String
    Private _stState As String
    Private _stZip As String
    Private _note As String
    Private _BtCountry As String
    Private _StCountry As String
    Private _BtCountryName As String
    Private _StCountryName As String
    Private _HasShippingAddress As Boolean
    Private _OwnerID As Guid

    ''' <summary>
    ''' Base query for full reads. It left-joins the extension, contact and account rows, so a
    ''' quotation with no contact or account still comes back, and it exposes their owner ids as
    ''' ContactOwnerId and AccountOwnerId. The %SELECT% placeholder must be replaced by GetSqlSelect
    ''' before use, and the trailing space lets further joins or a WHERE be appended directly.
    ''' </summary>
    Private Shared ReadOnly SQL_SELECT_BASE As String = "SELECT q.*,qx.*, %SELECT% " & TContacts.GetSqlForFullName("c", "ContactName", "Contact") & ",c.OwnerId as ContactOwnerId,c.Email as ContactEmail, c.Phone as ContactPhone, c.Fax as ContactFax, a.Name as AccountName, a.OwnerId as AccountOwnerId From [Quotations] q left join Quotations_Ext qx on q.QuotationID=qx.Ext_QuotationID left join Contacts c on q.ContactId=c.ContactId left join Accounts a on q.AccountId=a.AccountId "

    ''' <summary>
    ''' Replacing the CDocument through the setter also replaces QuotationId and QuoteNumber, since
    ''' both read from it; setting Nothing makes the next read create a fresh, empty document.
    ''' </summary>
    Public Overrides Property CommonData() As WellaBex.CommonData.CDocument
        Get
            If _commonData Is Nothing Then _commonData = New WellaBex.CommonData.CDocument()
            Return _commonData
        End Get
        Set(ByVal Value As WellaBex.CommonData.CDocument)
            _commonData = Value
        End Set
    End Property

    Public Property BtCountry() As String
        Get
            Return _BtCountry
        End Get
        Set(ByVal value As String)
            _BtCountry = value
        End Set
    End Property

    Public Property StCountry() As String
        Get
            Return _StCountry
        End Get
        Set(ByVal value As String)
            _StCountry = value
        End Set
    End Property

    ''' <summary>
    ''' BtCountryName and StCountryName are written only when TAccounts.SUPPORTS_COUNTRYNAME is on.
    ''' </summary>
    Public Property BtCountryName() As String
        Get
            Return _BtCountryName
        End Get
        Set(ByVal value As String)
            _BtCountryName = value
        End Set
    End Property

    Public Property StCountryName() As String
        Get
            Return _StCountryName
        End Get
        Set(ByVal value As String)
            _StCountryName = value
        End Set
    End Property

    ''' <summary>
    ''' Stored and updated only when TAccounts.SUPPORTS_SAMESHIPPING is on.
    ''' </summary>
    Public Property HasShippingAddress() As Boolean
        Get
            Return _HasShippingAddress
        End Get
        Set(ByVal value As Boolean)
            _HasShippingAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Written to the OwnerID column only when DatabaseHelper.SUPPORTS_DOCUMENTOWNER is on.
    ''' </summary>
    Public Property OwnerID() As Guid
        Get
            Return _OwnerID
        End Get
        Set(ByVal value As Guid)
            _OwnerID = value
        End Set
    End Property

    Private _CampaignId As Guid
    ''' <summary>
    ''' Persisted only when TCampaigns.SupportRefs is on.
    ''' </summary>
    Public Property CampaignId() As Guid
        Get
            Return _CampaignId
        End Get
        Set(ByVal value As Guid)
            _CampaignId = value
        End Set
    End Property

    ''' <summary>
    ''' Has no field of its own: it reads and writes CommonData.Id, which is also what IHasId.Id
    ''' returns.
    ''' </summary>
    Public Property QuotationId() As Guid
        Get
            Return Me.CommonData.Id
        End Get
        Set(ByVal value As Guid)
            Me.CommonData.Id = value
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
    ''' <summary>
    ''' Kept in CommonData.DocumentNumber, so it follows whatever CDocument is assigned to
    ''' CommonData.
    ''' </summary>
    Public Property QuoteNumber() As String
        Get
            Return Me.CommonData.DocumentNumber
        End Get
        Set(ByVal value As String)
            Me.CommonData.DocumentNumber = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(ByVal Value As String)
            _status = Value
        End Set
    End Property
    Public Property QuoteDate() As DateTime
        Get
            Return _quoteDate
        End Get
        Set(ByVal Value As DateTime)
            _quoteDate = Value
        End Set
    End Property
    Public Property ExpDate() As DateTime
        Get
            Return _expDate
        End Get
        Set(ByVal Value As DateTime)
            _expDate = Value
        End Set
    End Property
    Public Property SH() As Decimal
        Get
            Return _sh
        End Get
        Set(ByVal Value As Decimal)
            _sh = Value
        End Set
    End Property
    Public Property Rate() As Single
        Get
            Return _rate
        End Get
        Set(ByVal Value As Single)
            _rate = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter turns an unset value into Guid.Empty; the setter always stores a value, so once
    ''' assigned, this instance no longer writes a null TermId.
    ''' </summary>
    Public Property TermId() As Guid
        Get
            Return _termId.GetValueOrDefault()
        End Get
        Set(ByVal Value As Guid)
            _termId = Value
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
    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal Value As Guid)
            _contactId = Value
        End Set
    End Property
    Public Property BtAddress1() As String
        Get
            Return _btAddress1
        End Get
        Set(ByVal Value As String)
            _btAddress1 = Value
        End Set
    End Property
    Public Property BtAddress2() As String
        Get
            Return _btAddress2
        End Get
        Set(ByVal Value As String)
            _btAddress2 = Value
        End Set
    End Property
    Public Property BtCity() As String
        Get
            Return _btCity
        End Get
        Set(ByVal Value As String)
            _btCity = Value
        End Set
    End Property
    Public Property BtState() As String
        Get
            Return _btState
        End Get
        Set(ByVal Value As String)
            _btState = Value
        End Set
    End Property
    Public Property BtZip() As String
        Get
            Return _btZip
        End Get
        Set(ByVal Value As String)
            _btZip = Value
        End Set
    End Property
    Public Property StAddress1() As String
        Get
            Return _stAddress1
        End Get
        Set(ByVal Value As String)
            _stAddress1 = Value
        End Set
    End Property
    Public Property StAddress2() As String
        Get
            Return _stAddress2
        End Get
        Set(ByVal Value As String)
            _stAddress2 = Value
        End Set
    End Property
    Public Property StCity() As String
        Get
            Return _stCity
        End Get
        Set(ByVal Value As String)
            _stCity = Value
        End Set
    End Property
    Public Property StState() As String
        Get
            Return _stState
        End Get
        Set(ByVal Value As String)
            _stState = Value
        End Set
    End Property
    Public Property StZip() As String
        Get
            Return _stZip
        End Get
        Set(ByVal Value As String)
            _stZip = Value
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

    ''' <summary>
    ''' Does nothing; CommonData is created lazily and all other values start at their type
    ''' defaults.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' When CheckAllowDelete refuses, this returns False without touching the database or the sync
    ''' log. Otherwise the sync registration and del.Commit run after the delete command has been
    ''' disposed, when it succeeded.
    ''' </summary>
    Public Shared Function Delete(ByVal quotationId As Guid, ByVal args As DeleteArgs) As Boolean
        ' The permission check comes before any database work, and its result is kept so that
        ' Commit can run after the row is gone.
        Dim del = DatabaseHelper.Instance.CheckAllowDelete(quotationId)
        If Not del.Allowed Then Return False
        Dim result = False

        Using command = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_QuotationId", quotationId)
            ' result is read after this call, so ExecuteNonQuery reports success back through it
            ' and that decides whether sync and commit run.
            command.ExecuteNonQuery("DELETE FROM [Quotations] WHERE [QuotationId]=@i_QuotationId", CommandType.Text, result)
        End Using

        If result Then
            DataSyncHelper.RegisterDelete(GetType(TQuotations), quotationId)
            del.Commit(args)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Written only when DatabaseHelper.SUPPORTS_FORMID is on.
    ''' </summary>
    Public Property FormID As Guid

    ''' <summary>
    ''' LeadID and LeadSourceID are written together, and only when TLeads.Supported is on.
    ''' </summary>
    Public Property LeadID As Guid
    Public Property LeadSourceID As Guid

    ''' <summary>
    ''' SubTotal, Tax and Cost are written as a group when SUPPORTS_COST is on, which in this class
    ''' always returns True.
    ''' </summary>
    Public Property SubTotal As Decimal

    Public Property Tax As Decimal

    Public Property Cost As Decimal

    ''' <summary>
    ''' Writes this object as a new row and registers the insert with DataSyncHelper on success,
    ''' passing parentItem through to it. The column list is a fixed base plus optional columns
    ''' chosen by feature flags.
    ''' </summary>
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IContainsFields) As Boolean
        Dim result = False

        Using command = DatabaseHelper.Instance.CreateCommand(True)
            ' A caller-supplied id is kept. Only an empty id gets a new GUID, and because
            ' QuotationId writes into CommonData, the new id is already on the object when the
            ' parameters are read.
            If QuotationId = Guid.Empty Then
                QuotationId = Guid.NewGuid()
            End If

            command.AddParameter("@i_Id", QuotationId)
            command.AddParameter("@i_Desc", _description)
            command.AddParameter("@i_QuoteNumber", Me.QuoteNumber)
            command.AddParameter("@i_Status", _status)
            command.AddParameter("@i_QuoteDate", _quoteDate)
            command.AddParameter("@i_ExpDate", _expDate)
            command.AddParameter("@i_SH", _sh)
            command.AddParameter("@i_Rate", _rate)
            command.AddParameter("@i_TermId", _termId)
            command.AddParameter("@i_AccountId", _accountId)
            command.AddParameter("@i_ContactId", _contactId)
            command.AddParameter("@i_BtAddress1", _btAddress1)
            command.AddParameter("@i_BtAddress2", _btAddress2)
            command.AddParameter("@i_BtCity", _btCity)
            command.AddParameter("@i_BtState", _btState)
            command.AddParameter("@i_BtZip", _btZip)
            command.AddParameter("@i_StAddress1", _stAddress1)
            command.AddParameter("@i_StAddress2", _stAddress2)
            command.AddParameter("@i_StCity", _stCity)
            command.AddParameter("@i_StState", _stState)
            command.AddParameter("@i_StZip", _stZip)
            command.AddParameter("@i_Note", _note)
            ' A single UtcNow value serves both parameters, so a new row's LastEditDate and
            ' CreationDate are identical.
            Dim timestamp As Date = Date.UtcNow
            command.AddParameter("@LastEdit", timestamp)
            command.AddParameter("@Creation", timestamp)

            command.AddParameter("@BtCountry", BtCountry)
            command.AddParameter("@StCountry", StCountry)

            ' Despite the names, these strings collect every optional column, not only country
            ' names. Each flag block appends a column and its placeholder in the same order, which
            ' keeps the column and VALUES lists aligned. For example, with country names and
            ' same-shipping on and the rest off, countryColumn is
            ' ",[StCountryName],[BtCountryName],[HasShippingAddress]" and countryValue is
            ' ",@StCountryName,@BtCountryName,@HasShippingAddress".
            Dim countryColumn As String = ""
            Dim countryValue As String = ""
            If TAccounts.SUPPORTS_COUNTRYNAME Then
                countryColumn = ",[StCountryName],[BtCountryName]"
                countryValue = ",@StCountryName,@BtCountryName"
                command.AddParameter("@BtCountryName", BtCountryName)
                command.AddParameter("@StCountryName", StCountryName)
            End If

            If TAccounts.SUPPORTS_SAMESHIPPING Then
                countryColumn &= ",[HasShippingAddress]"
                countryValue &= ",@HasShippingAddress"
                command.AddParameter("@HasShippingAddress", HasShippingAddress)
            End If

            If DatabaseHelper.SUPPORTS_DOCUMENTOWNER Then
                command.AddID("@OwnerID", OwnerID)
                countryColumn &= ",[OwnerID]"
                countryValue &= ",@OwnerID"
            End If

            If DatabaseHelper.SUPPORTS_FORMID Then
                command.AddParameter("@FormID", FormID)
                countryColumn &= ",[FormID]"
                countryValue &= ",@FormID"
            End If

            If TLeads.Supported Then
                command.AddParameter("@LeadID", LeadID)
                command.AddParameter("@LeadSourceID", LeadSourceID)

                countryColumn &= ",[LeadID],[LeadSourceID]"
                countryValue &= ",@LeadID,@LeadSourceID"
            End If

            ' SUPPORTS_COST always returns True, so these three columns always take part in the
            ' insert.
            If TQuotations.SUPPORTS_COST Then
                command.AddParameter("@SubTotal", SubTotal)
                command.AddParameter("@Tax", Tax)
                command.AddParameter("@Cost", Cost)
                countryColumn &= ",[SubTotal],[Tax],[Cost]"
                countryValue &= ",@SubTotal,@Tax,@Cost"
            End If
            If TCampaigns.SupportRefs Then
                command.AddParameter("@CampaignId", CampaignId)
                countryColumn &= ",[CampaignId]"
                countryValue &= ",@CampaignId"
            End If
            ' The two lists match by position, so a new column must be added to both strings at
            ' the same place. The delegate passed here calls Update with the same parentItem;
            ' ExecuteNonQuery decides when it runs.
            command.ExecuteNonQuery("INSERT INTO [Quotations] " & _
                "([QuotationId],[Description],[QuoteNumber],[Status],[QuoteDate],[ExpDate],[SH],[Rate],[TermId],[AccountId],[ContactId],[BtAddress1],[BtAddress2],[BtCity],[BtState],[BtZip],[StAddress1],[StAddress2],[StCity],[StState],[StZip],[Note],[BtCountry],[StCountry],[LastEditDate],[CreationDate]" & countryColumn & ") " & _
                "VALUES " & _
                "(@i_Id,@i_Desc,@i_QuoteNumber,@i_Status,@i_QuoteDate,@i_ExpDate,@i_SH,@i_Rate,@i_TermId,@i_AccountId,@i_ContactId,@i_BtAddress1,@i_BtAddress2,@i_BtCity,@i_BtState,@i_BtZip,@i_StAddress1,@i_StAddress2,@i_StCity,@i_StState,@i_StZip,@i_Note,@BtCountry,@StCountry,@LastEdit,@Creation" & countryValue & ")", Function() Update(parentItem), result)


        End Using

        ' On failure the id is reset to Guid.Empty, including one the caller set, so a later
        ' Insert call on this object generates a fresh id.
        If result Then
            DataSyncHelper.RegisterInsert(Me, parentItem)
        Else
            QuotationId = Guid.Empty
        End If
        Return result
    End Function

    ''' <summary>
    ''' Chooses the SELECT text for a fill mode. Both existence modes return early with a narrow
    ''' query and never touch the %SELECT% template; ExistsWithKeyFields returns only the three ids
    ''' and the quotation, contact and account owner ids. Every other mode gets the full joined
    ''' query. Callers append "WHERE ..." straight onto the result.
    ''' </summary>
    Public Shared Function GetSqlSelect(mode As FillRecordParameters) As String
        Select Case mode.Mode
            Case GetRecordsMode.ExistsOnly
                Return mode.GetSelect("QuotationId", "Quotations as q")
            Case GetRecordsMode.ExistsWithKeyFields
                Return "select q.QuotationId, q.ContactId, q.AccountId, q.OwnerId, c.OwnerId as ContactOwnerId, a.OwnerId as AccountOwnerId from Quotations q left join Contacts c on q.ContactId=c.ContactId left join Accounts a on q.AccountId=a.AccountId "
        End Select

        Dim docSupported = TDocumentCoord.Supported

        Dim sqlSelect = SQL_SELECT_BASE

        ' The replacement ends in a comma because the placeholder sits just before the contact
        ' full-name expression. The else branch must still replace it, since a leftover %SELECT%
        ' would go into the SQL. The DocumentCoords join is appended after the base joins and
        ' before any WHERE a caller adds.
        If docSupported Then
            sqlSelect = sqlSelect.Replace("%SELECT%", "qc.Fax, qc.Phone, qc.Email,")
            sqlSelect &= "left join [DocumentCoords] qc on q.QuotationID=qc.DocumentID "
        Else
            sqlSelect = sqlSelect.Replace("%SELECT%", "")
        End If


        Return sqlSelect
    End Function

    ''' <summary>
    ''' Each supplied criterion adds one AND term with its own parameter; a null or empty number, a
    ''' missing date and a Guid.Empty contact are ignored. With none supplied it throws
    ''' InvalidOperationException instead of running an unfiltered query. The reader is returned
    ''' after the command is disposed, so the caller owns it and should dispose it.
    ''' </summary>
    Public Shared Function SelectOne(ByVal num As String, ByVal quoteDate As Date?, contactID As Guid, fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded = False
        Using command = DatabaseHelper.Instance.CreateCommand(False)
            Dim where = ""
            If Not String.IsNullOrEmpty(num) Then
                command.AppendAnd(where, "q.QuoteNumber=@", "@num", num)
            End If
            ' QuoteDate is compared with "=", so the stored value must equal the given one
            ' exactly.
            If quoteDate.HasValue Then
                command.AppendAnd(where, "q.QuoteDate=@", "@d", quoteDate.Value)
            End If
            If contactID <> Guid.Empty Then
                command.AppendAnd(where, "q.ContactID=@", "@cid", contactID)
            End If
            If where.Length = 0 Then Throw New InvalidOperationException()

            result = command.ExecuteReader(GetSqlSelect(fillRecords) & "WHERE " & where, CommandType.Text, executionSucceeded)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Looks up one quotation by primary key; an unknown id yields a reader with no rows.
    ''' </summary>
    Public Shared Function SelectOne(ByVal quotationId As Guid, fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded = False
        Using command = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_QuotationId", quotationId)
            result = command.ExecuteReader(GetSqlSelect(fillRecords) & "WHERE q.[QuotationId]=@i_QuotationId", CommandType.Text, executionSucceeded)
        End Using

        Return result
    End Function

    Public Shared Function SelectAllByStatus(ByVal status As String()) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded = False
        Using command = DatabaseHelper.Instance.CreateCommand(False)
            Dim whereClause As New System.Text.StringBuilder("q.[Status] IN (")
            For i As Integer = 0 To status.Length - 1
                Dim name = "@s" & i.ToString()
                command.AddParameter(name, status(i))
                If i > 0 Then
                    whereClause.Append(",")
                End If
                whereClause.Append(name)
            Next
            If status.Length = 0 Then
                whereClause.Append("null")
            End If
            whereClause.Append(")")

            result = command.ExecuteReader(GetSqlSelect(FillRecordParameters.Full) & "WHERE " & whereClause.ToString(), CommandType.Text, executionSucceeded)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Returns every quotation whose AccountId equals the given id, in the chosen fill mode.
    ''' </summary>
    Public Shared Function SelectAllByAccountId(ByVal accountId As System.Guid, fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded = False
        Using command = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_AccountId", accountId)
            result = command.ExecuteReader(GetSqlSelect(fillRecords) & "WHERE q.[AccountId]=@i_AccountId", CommandType.Text, executionSucceeded)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' The number filter is optional: a null or empty number returns all of the contact's
    ''' quotations; otherwise only those with that exact QuoteNumber are returned.
    ''' </summary>
    Public Shared Function SelectAllByContactId(ByVal contactId As System.Guid, number As String, fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded = False
        Using command = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_ContactId", contactId)
            Dim strNum As String = ""
            If Not String.IsNullOrEmpty(number) Then
                command.AddParameter("@i_number", number)
                strNum = " And q.[QuoteNumber]=@i_number"
            End If
            result = command.ExecuteReader(GetSqlSelect(fillRecords) & "WHERE q.[ContactId]=@i_ContactId" & strNum, CommandType.Text, executionSucceeded)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' No WHERE clause is added, so the query covers every quotation in the chosen fill mode.
    ''' </summary>
    Public Shared Function SelectAll(fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded = False
        Using command = DatabaseHelper.Instance.CreateCommand(False)
            result = command.ExecuteReader(GetSqlSelect(fillRecords), CommandType.Text, executionSucceeded)
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Rewrites every base column of the row with this QuotationId, plus the same flag-controlled
    ''' optional columns as Insert, and leaves CreationDate alone. The sync registration runs only
    ''' when result reports success.
    ''' </summary>
    Public Function Update(ByVal parentItem As WellaBex.CommonData.IContainsFields) As Boolean
        Dim result = False
        Using command = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_Id", QuotationId)
            command.AddParameter("@i_Desc", _description)
            command.AddParameter("@i_QuoteNumber", QuoteNumber)
            command.AddParameter("@i_Status", _status)
            command.AddParameter("@i_QuoteDate", _quoteDate)
            command.AddParameter("@i_ExpDate", _expDate)
            command.AddParameter("@i_SH", _sh)
            command.AddParameter("@i_Rate", _rate)
            command.AddParameter("@i4", _termId)
            command.AddParameter("@i_AccountId", _accountId)
            command.AddParameter("@i_ContactId", _contactId)
            command.AddParameter("@i_BtAddress1", _btAddress1)
            command.AddParameter("@i_BtAddress2", _btAddress2)
            command.AddParameter("@i_BtCity", _btCity)
            command.AddParameter("@i_BtState", _btState)
            command.AddParameter("@i_BtZip", _btZip)
            command.AddParameter("@i_StAddress1", _stAddress1)
            command.AddParameter("@i_StAddress2", _stAddress2)
            command.AddParameter("@i_StCity", _stCity)
            command.AddParameter("@i_StState", _stState)
            command.AddParameter("@i_StZip", _stZip)
            command.AddParameter("@i_TermId", _termId)
            command.AddParameter("@i_Note", _note)

            command.AddParameter("@i_BtCountry", BtCountry)
            command.AddParameter("@i_StCountry", StCountry)

            ' Collects the optional SET terms, each starting with a comma so it can follow the
            ' fixed list. The flags and their order mirror Insert, so both methods write the same
            ' set of columns.
            Dim customCountry As String = ""
            If TAccounts.SUPPORTS_COUNTRYNAME Then
                command.AddParameter("@i_BtCountryName", BtCountryName)
                command.AddParameter("@i_StCountryName", StCountryName)

                customCountry = ",BtCountryName=@i_BtCountryName,StCountryName=@i_StCountryName"
            End If

            If TAccounts.SUPPORTS_SAMESHIPPING Then
                customCountry &= ",[HasShippingAddress]=@HasShippingAddress"
                command.AddParameter("@HasShippingAddress", HasShippingAddress)
            End If


            If DatabaseHelper.SUPPORTS_DOCUMENTOWNER Then
                customCountry &= ",[OwnerID]=@OwnerID"
                command.AddParameter("@OwnerID", OwnerID)
            End If

            If DatabaseHelper.SUPPORTS_FORMID Then
                command.AddParameter("@FormID", FormID)
                customCountry &= ",[FormID]=@FormID"
            End If

            If TLeads.Supported Then
                command.AddParameter("@LeadID", LeadID)
                command.AddParameter("@LeadSourceID", LeadSourceID)
                customCountry &= ",[LeadID]=@LeadID,LeadSourceID=@LeadSourceID"
            End If

            If TQuotations.SUPPORTS_COST Then
                command.AddParameter("@SubTotal", SubTotal)
                command.AddParameter("@Tax", Tax)
                command.AddParameter("@Cost", Cost)
                customCountry &= ",[SubTotal]=@SubTotal,[Tax]=@Tax,[Cost]=@Cost"
            End If

            If TCampaigns.SupportRefs Then
                command.AddParameter("@CampaignId", CampaignId)
                customCountry &= ",[CampaignId]=@CampaignId"
            End If

            ' The SET clause below uses @LastEditDate, which no AddParameter call in this method
            ' supplies; this call comes before the statement that reads it.
            command.AddTimestamp()

            ' Only the row matching @i_Id is changed. QuotationId itself is never in the SET list,
            ' so an update cannot move a row to another id.
            command.ExecuteNonQuery("UPDATE [Quotations] SET [Description]=@i_Desc,[QuoteNumber]=@i_QuoteNumber,[Status]=@i_Status,[QuoteDate]=@i_QuoteDate,[ExpDate]=@i_ExpDate,[SH]=@i_SH,[Rate]=@i_Rate,[TermId]=@i_TermId,[AccountId]=@i_AccountId,[ContactId]=@i_ContactId,[BtAddress1]=@i_BtAddress1,[BtAddress2]=@i_BtAddress2,[BtCity]=@i_BtCity,[BtState]=@i_BtState,[BtZip]=@i_BtZip,[StAddress1]=@i_StAddress1,[StAddress2]=@i_StAddress2,[StCity]=@i_StCity,[StState]=@i_StState,[StZip]=@i_StZip,[LastEditDate]=@LastEditDate,[StCountry]=@i_StCountry,[BtCountry]=@i_BtCountry,[Note]=@i_Note" & customCountry & " WHERE [QuotationId]=@i_Id", CommandType.Text, result)
        End Using

        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    ''' <summary>
    ''' Counts quotations with QuoteDate in the half-open range from date_start up to but not
    ''' including date_end, so a row exactly at date_end is left out and equal bounds count zero. It
    ''' opens its own DatabaseHelper instead of the shared Instance and disposes both the helper and
    ''' the command.
    ''' </summary>
    Public Shared Function CountAllQuotations(ByVal date_start As DateTime, ByVal date_end As DateTime) As Integer
        Using helper = New DatabaseHelper()
            Using command = helper.CreateCommand(False)
                command.AddParameter("@taskdts", date_start)
                command.AddParameter("@taskdte", date_end)

                Return Convert.ToInt32(command.ExecuteScalar("select count(*) from Quotations where Quotations.QuoteDate >=@taskdts and Quotations.QuoteDate <@taskdte"))

            End Using
        End Using
    End Function

    ''' <summary>
    ''' Always True, so Insert and Update always include SubTotal, Tax and Cost.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_COST As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Bracket-quotes an identifier and doubles any "]" so the name cannot close the bracket early:
    ''' Type]A becomes [Type]]A]. Nothing becomes [].
    ''' </summary>
    Private Shared Function QuoteColumn(ByVal name As String) As String
        Return "[" & If(name, "").Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Double-quotes an alias and doubles any embedded double quote, so a label written as Size "L"
    ''' comes out as "Size ""L""" and stays one alias in the SQL.
    ''' </summary>
    Private Shared Function QuoteAlias(ByVal name As String) As String
        Return """" & If(name, "").Replace("""", """""") & """"
    End Function

    ''' <summary>
    ''' Builds the quotation report table. DocumentItems is left-joined, so each line item gives one
    ''' row with the quotation, contact and account columns repeated, and a quotation with no items
    ''' gives one row with null item columns. Field lists chosen by the caller are appended, and the
    ''' four type columns named by the caller are shown under aliases built from user-defined
    ''' labels.
    ''' </summary>
    Public Shared Function SelectAllQuotations(ByVal qFields As DAL.DatabaseFieldInfo(), ByVal contactFields As DAL.DatabaseFieldInfo(), ByVal accFields As DAL.DatabaseFieldInfo(), ByVal queryParameters As Reporting.IReportingParameters, AccountsType1 As String, AccountsType2 As String, ContactsType1 As String, ContactsType2 As String) As DataTable

        Using helper = New DatabaseHelper()
            Using command = helper.CreateCommand(False)

                Dim AccountsType1Label As String = ""
                Dim AccountsType2Label As String = ""
                Dim ContactsType1Label As String = ""
                Dim ContactsType2Label As String = ""

                ' All four groups are read with the dictionary indexer, so a group missing from
                ' the result throws KeyNotFoundException here.
                Dim labels As Dictionary(Of Int32, String) = helper.ReadUserDefinedFields({FieldGroups.ContactTypes_One, FieldGroups.ContactTypes_Two, FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two})
                AccountsType1Label = labels(FieldGroups.AccountTypes_One)
                AccountsType2Label = labels(FieldGroups.AccountTypes_Two)
                ContactsType1Label = labels(FieldGroups.ContactTypes_One)
                ContactsType2Label = labels(FieldGroups.ContactTypes_Two)

                ' When two labels match without regard to case, "2" is appended to the second one;
                ' for example, Region and region give the aliases AccountsType1_Region and
                ' AccountsType2_region2.
                If String.Equals(AccountsType1Label, AccountsType2Label, StringComparison.OrdinalIgnoreCase) Then
                    AccountsType2Label &= "2"
                End If

                If String.Equals(ContactsType1Label, ContactsType2Label, StringComparison.OrdinalIgnoreCase) Then
                    ContactsType2Label &= "2"
                End If

                ' DoSelect renders each caller field list with its prefix. A leading comma is
                ' added only to non-empty results, so an empty list leaves no stray comma in the
                ' select list.
                Dim AccountSelect As String = DatabaseHelper.DoSelect("Account_", accFields, False)
                Dim ContactsSelect As String = DatabaseHelper.DoSelect("Contact_", contactFields, False)
                Dim QuotesSelect As String = DatabaseHelper.DoSelect("Quot_", qFields, False)

                If AccountSelect <> "" Then
                    AccountSelect = ", " & AccountSelect
                End If
                If QuotesSelect <> "" Then
                    QuotesSelect = ", " & QuotesSelect
                End If
                If ContactsSelect <> "" Then
                    ContactsSelect = ", " & ContactsSelect
                End If
                ' These bounds filter QuoteDate as a half-open range, just as CountAllQuotations
                ' does.
                command.AddParameter("@dtstart", queryParameters.DateMin)
                command.AddParameter("@dtend", queryParameters.DateMax)

                ' Account type columns show 'Undefined' when null, while contact type columns pass
                ' nulls through. Owner is the quotation owner unless that is null or the all-zero
                ' GUID, then the contact owner, then the account owner, and 'Undefined' when no
                ' user matches. Total is ListPrice*Quantity less the discount percent, and Margin
                ' is Total minus Quantity*Cost: ListPrice 10, Quantity 3, discount 20 and Cost 5
                ' give Total 24, Cost 15 and Margin 9. The contact country name is used when it is
                ' non-empty; otherwise it is looked up by code in NamedObjects.
                Using reader As ExclusiveDataReader = command.ExecuteReportQuery("Quotations.QuotationID, Quotations.quotenumber, Quotations.Description, Quotations.QuoteDate, Quotations.Status, Quotations.ExpDate, Quotations.SH, Quotations.Rate, Quotations.BtCity, Quotations.BtState, Quotations.BtZip, Quotations.BtCountry, Quotations.BtCountryName, Quotations.StCity, Quotations.StState, Quotations.StZip, Quotations.StCountry, Quotations.StCountryName, Quotations.LastEditDate, Quotations.CreationDate, " & _
                                                                                " Accounts.Name AS ""Accounts_AccountName"", case when " & QuoteColumn(AccountsType1) & " is null then 'Undefined' else " & QuoteColumn(AccountsType1) & " end AS " & QuoteAlias("AccountsType1_" & AccountsType1Label) & ", case when " & QuoteColumn(AccountsType2) & " is null then 'Undefined' else " & QuoteColumn(AccountsType2) & " end AS " & QuoteAlias("AccountsType2_" & AccountsType2Label) & "," & _
                                                                                " Contacts.FirstName AS Contacts_FirstName , " & QuoteColumn(ContactsType1) & " AS " & QuoteAlias("ContactsType1_" & ContactsType1Label) & ", " & QuoteColumn(ContactsType2) & " AS " & QuoteAlias("ContactsType2_" & ContactsType2Label) & ", Contacts.LastName AS Contacts_LastName, Contacts.Salutation AS Contacts_Salutation, Contacts.Title AS Contacts_Title, Contacts.City AS Contacts_City, Contacts.State AS Contacts_State, Contacts.ZipCode AS Contacts_ZipCode, Contacts.CreationDate AS Contacts_CreationDate, Contacts.Country AS Contacts_Country, case when Source.Name is null then 'Undefined' else Source.Name end AS LeadSourceName, " & _
                                                                                " case when Contacts.CountryName <> '' then Contacts.CountryName else CountryName.Name end AS Contacts_CountryName, " & _
                                                                                " Contacts.LastEditDate AS Contacts_LastEditDate, " & _
                                                                                " case when (Users.FirstName is null and Users.LastName is null) then 'Undefined' else Users.FirstName + ' ' + Users.LastName end AS Owner, " & _
                                                                                " DocumentItems.ItemIndex AS Products_Services_Line#, " & _
                                                                                " DocumentItems.ItemName AS Products_Services_ItemName, DocumentItems.Description AS Products_Services_Description, DocumentItems.ItemNumber AS Products_Services_ItemNumber, DocumentItems.Quantity AS Products_Services_Quantity, Quantity*DocumentItems.Cost AS Products_Services_Cost, DocumentItems.Cost AS Products_Services_CostPerItem, (ListPrice*Quantity-ListPrice*Quantity*discount/100) - Quantity*DocumentItems.Cost AS Products_Services_Margin, " & _
                                                                                " DocumentItems.ListPrice AS Products_Services_ListPrice,DocumentItems.ListPrice AS Products_Services_ListPricePerItem,DocumentItems.DiscountPrice AS Products_Services_DiscountPrice, ListPrice*Quantity-ListPrice*Quantity*discount/100 AS Products_Services_Total" & _
                QuotesSelect & AccountSelect & _
                ContactsSelect & " FROM [Quotations] left join Quotations_Ext on Quotations.QuotationID=Quotations_Ext.Ext_QuotationID left join Accounts on Quotations.AccountId=Accounts.AccountId left join Contacts on Contacts.contactId = Quotations.ContactId left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID left join Contacts_Ext on Contacts.ContactID=Contacts_Ext.Ext_ContactID " & _
                "left join Users on case when (Quotations.ownerid = '00000000-0000-0000-0000-000000000000' or Quotations.ownerid is null)  and contacts.ownerid is not null then contacts.ownerid " & _
                "when (Quotations.ownerid = '00000000-0000-0000-0000-000000000000' or  Quotations.ownerid is null) and contacts.ownerid is null " & _
                "then accounts.ownerid else Quotations.ownerid end = users.userid left join DocumentItems on Quotations.QuotationId = DocumentItems.DocId left join NamedObjects AS Source on Quotations.LeadSourceId = Source.Id" & _
                " left join NamedObjects AS CountryName on case when Contacts.countryName = '' then CountryName.code end = Contacts.Country and CountryName.ObjectTypeID = '74d730ef-9907-4f8e-b9ab-e61fc63fbdbd' where Quotations.QuoteDate >=@dtstart and Quotations.QuoteDate <@dtend", queryParameters)
                    ' The table is filled while the reader, command and helper are still open; the
                    ' Using blocks dispose them after the return value has been built.
                    Return reader.FillTable("Quotations")
                End Using

            End Using
        End Using
    End Function

#Region " IHasId Members"

    ''' <summary>
    ''' Satisfies IHasId by returning QuotationId, which is CommonData.Id.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return QuotationId
        End Get
    End Property

#End Region

End Class
