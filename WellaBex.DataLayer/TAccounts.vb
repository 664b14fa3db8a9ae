' Maps one account record between the Accounts table and a shared CAccount object, and provides
' the static queries the program uses to read, search, delete and report on accounts. Most
' instance properties forward to CommonObject, while country, stamp, ownership, industry and
' parent values live only on this class. GetDbHelper reads all of them to build the one parameter
' set that Insert and Update share. Reads return ExclusiveDataReader objects, mostly from Accounts
' left-joined to Accounts_Ext. Writes go through CommandHelper and report successful changes to
' DataSyncHelper. Link rows for account types and products are kept by separate static upsert and
' delete helpers.
Imports WellaBex.CommonData.Objects
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports WellaBex.Reporting

''' <summary>
''' Not inheritable. The IHasId contract is met by a private Id property that returns AccountId, so
''' callers reach the id through the interface or through AccountId itself.
''' </summary>
Public NotInheritable Class TAccounts
    Implements IHasId

#Region "Constructor"

    Public Sub New()

    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Created up front, and the getter below recreates it if a caller assigns Nothing, so the
    ''' forwarding properties never read through a null object.
    ''' </summary>
    Private _commonObject As New CAccount

    Public Property CommonObject() As CAccount
        Get
            If _commonObject Is Nothing Then
                _commonObject = New CAccount()
            End If
            Return _commonObject

        End Get
        Set(ByVal value As CAccount)
            _commonObject = value
        End Set
    End Property

    ''' <summary>
    ''' Country, CountryName, DetailsStamp and HasShippingAddress are stored on this class, not on
    ''' CommonObject, so replacing CommonObject does not reset them. GetDbHelper writes Country with
    ''' a size of 2 and CountryName with 64.
    ''' </summary>
    Public Property Country() As String

    Public Property CountryName() As String

    ''' <summary>
    ''' CoreName and BranchName forward to CommonObject. GetDbHelper writes them with sizes 48 and
    ''' 16, and SelectAllInfo reads them back.
    ''' </summary>
    Public Property CoreName() As String
        Get
            Return CommonObject.CoreName
        End Get
        Set(value As String)
            CommonObject.CoreName = value
        End Set
    End Property
    Public Property BranchName() As String
        Get
            Return CommonObject.BranchName
        End Get
        Set(value As String)
            CommonObject.BranchName = value
        End Set
    End Property

    Public Property DetailsStamp As Date

    Public Property HasShippingAddress As Boolean

    ''' <summary>
    ''' Each SUPPORTS_ flag returns the constant True, so every branch guarded by one of them in
    ''' GetDbHelper and SelectAllInfo is always taken.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_SAMESHIPPING As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_BRANCHNAME As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_COUNTRYNAME As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_DETAILSTAMP As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_ACCOUNTNUMBER As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The value is held on CommonObject. GetDbHelper replaces Guid.Empty with Guid.NewGuid, so a
    ''' new record gets its key on the first Insert and keeps it afterwards.
    ''' </summary>
    Public Property AccountId As Guid
        Get
            Return CommonObject.AccountId

        End Get

        Set(ByVal value As Guid)
            CommonObject.AccountId = value
        End Set
    End Property


    Public Property Name As String
        Get
            Return CommonObject.Name
        End Get
        Set(ByVal value As String)
            CommonObject.Name = value
        End Set
    End Property


    Public Property CompanyPhone As String
        Get
            Return CommonObject.CompanyPhone
        End Get
        Set(ByVal value As String)
            CommonObject.CompanyPhone = value
        End Set
    End Property

    Public Property Website As String
        Get
            Return CommonObject.Website
        End Get

        Set(ByVal value As String)
            CommonObject.Website = value
        End Set
    End Property

    Public Property Description As String
        Get
            Return CommonObject.Description
        End Get
        Set(ByVal value As String)
            CommonObject.Description = value
        End Set
    End Property


    <PacketObjectProperty("IsPrivate")>
    Public Property IsShared As Boolean
        Get
            Return CommonObject.IsShared
        End Get
        Set(ByVal value As Boolean)
            CommonObject.IsShared = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable backing field. The property returns Guid.Empty when nothing was set, but
    ''' GetDbHelper passes the field itself, so an unset value reaches AddParameter as an empty
    ''' Nullable rather than Guid.Empty. IndustryId and ParentId follow the same pattern.
    ''' </summary>
    Private _ownershipId As Guid?

    Public Property OwnershipId() As Guid
        Get
            Return _ownershipId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            _ownershipId = value
        End Set
    End Property

    Private _industryId As Guid?

    Public Property IndustryId() As Guid
        Get
            Return _industryId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            _industryId = value
        End Set
    End Property

    Private _parentId As Guid?

    ''' <summary>
    ''' Links an account to another account. Delete removes rows whose ParentId matches, and
    ''' SelectChildAccounts reads them.
    ''' </summary>
    Public Property ParentId() As Guid


        Get
            Return _parentId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            _parentId = value
        End Set
    End Property

    Public Property OwnerId As Guid
        Get
            Return CommonObject.OwnerId

        End Get
        Set(ByVal value As Guid)
            CommonObject.OwnerId = value
        End Set
    End Property

#End Region


#Region "DB Access"


    ''' <summary>
    ''' Rebuilds the IX_Accounts_NAME index on Accounts.Name as unique or non-unique, according to
    ''' isUnique. Only the command's connection is handed to the factory.
    ''' </summary>
    Public Shared Sub UpdateIndexOnAccountName(ByVal isUnique As Boolean)
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            DatabaseHelper.DbFactory.ExecuteUpdateIndex(objCommand.Command.Connection, New IndexInfo() With {.IndexName = "IX_Accounts_NAME", .TableName = "Accounts", .IsUnique = isUnique, .Columns = "Name ASC"})
        End Using
    End Sub

    ''' <summary>
    ''' Asks DatabaseHelper whether the account may be deleted before touching the table, and
    ''' returns False at once if not. Only direct children, rows whose ParentId is this id, are
    ''' removed before the account itself. Grandchildren are not reached by this statement. The
    ''' value result holds after both statements decides whether the delete is registered for sync
    ''' and whether DeleteHelper.Commit runs with args.
    ''' </summary>
    Public Shared Function Delete(ByVal accountId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim DeleteHelper As DeleteHelper
        DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(accountId)

        If Not DeleteHelper.Allowed Then
            Return False
        End If
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            'delete child records first


            objCommand.AddParameter("@i_AccountId", accountId)
            objCommand.ExecuteNonQuery("DELETE FROM [Accounts] WHERE [ParentId]=@i_AccountId", _
                                    CommandType.Text, result)
            'delete records

            objCommand.AddParameter("@i_AccountId", accountId)
            objCommand.ExecuteNonQuery("DELETE FROM [Accounts] WHERE [AccountId]=@i_AccountId", _
                                    CommandType.Text, result)

        End Using


        If result Then DataSyncHelper.RegisterDelete(GetType(TAccounts), accountId)
        If result Then DeleteHelper.Commit(args)
        Return result


    End Function

    ''' <summary>
    ''' Builds the parameters through GetDbHelper in Insert mode, which also assigns a new AccountId
    ''' if needed. It then prefixes the helper's generated SQL with the INSERT target. A lambda that
    ''' runs Update for the same parent item is handed to ExecuteNonQuery as well. Sync registration
    ''' follows only when result comes back True.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using objCommand As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
            objCommand.ExecuteNonQuery("Insert into [Accounts]  " & objCommand.GetSql, _
            Function() Update(parentItem), result)
        End Using
        If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Return SelectAll("")
    End Function

    ''' <summary>
    ''' sWhere is inserted as SQL text after WHERE, not as a parameter. An empty or Nothing value
    ''' selects every account. Rows are ordered by Name, and each carries its Accounts_Ext columns,
    ''' or nulls where no extension row exists.
    ''' </summary>
    Public Shared Function SelectAll(ByVal sWhere As String) As ExclusiveDataReader
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            If Not String.IsNullOrEmpty(sWhere) Then
                sWhere = " WHERE " & sWhere
            End If
            Return objCommand.ExecuteReader _
            ("SELECT * FROM [Accounts] left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID " & _
             sWhere & "  ORDER BY [Name]", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Builds one id filter on AccountID and one on LeadID, then joins them with OR. An account
    ''' matches when its own id is in ids or its LeadID is in leads.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As HashSet(Of Guid), ByVal leads As HashSet(Of Guid)) As ExclusiveDataReader
        Dim where As String = ""
        DatabaseHelper.AppendWhereIDs(where, "Accounts.AccountID", ids)
        Dim where2 As String = ""
        DatabaseHelper.AppendWhereIDs(where2, "Accounts.LeadID", leads)
        DatabaseHelper.CombineWhereOr(where, where2)
        Return SelectAll(where)
    End Function

    ''' <summary>
    ''' Lighter read returning only id, owner and name, plus CoreName and BranchName because
    ''' SUPPORTS_BRANCHNAME is True. No Accounts_Ext join is made.
    ''' </summary>
    Public Shared Function SelectAllInfo() As ExclusiveDataReader
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sSelect As String = "SELECT [AccountId],[OwnerId],[Name]"
            If SUPPORTS_BRANCHNAME Then
                sSelect = sSelect & ",[CoreName],[BranchName]"
            End If

            Return objCommand.ExecuteReader _
            (sSelect & " FROM [Accounts] ORDER BY [Name]", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Returns immediate children only, those whose ParentId equals accountId, with their extension
    ''' columns.
    ''' </summary>
    Public Shared Function SelectChildAccounts(ByVal accountId As Guid) As ExclusiveDataReader
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)


            objCommand.AddParameter("@i_AccountId", accountId)

            Return objCommand.ExecuteReader _
            ("SELECT * FROM [Accounts] left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID " + _
             "WHERE [ParentId] = @i_AccountId", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Group membership comes from AccountGroups through an IN subquery, so an account listed
    ''' several times for the same group still yields one row.
    ''' </summary>
    Public Shared Function SelectAllAccountsForGroup(ByVal groupId As Guid) As ExclusiveDataReader
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            objCommand.AddParameter("@i_GroupId", groupId)

            Return objCommand.ExecuteReader _
                ("SELECT * FROM [Accounts] left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID " + _
                "WHERE [AccountId] IN (SELECT [AccountId] FROM [AccountGroups] WHERE [GroupId] = @i_GroupId)", _
                CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Reads one account by id with its extension columns. The reader has no rows when the id is
    ''' unknown.
    ''' </summary>
    Public Shared Function SelectOne(ByVal accountId As Guid) As ExclusiveDataReader
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            objCommand.AddParameter("@i_AccountId", accountId)

            Return objCommand.ExecuteReader _
            ("SELECT * FROM [Accounts] left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID " + _
              "WHERE [AccountId]=@i_AccountId", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Matches the exact name, with the parameter declared at size 64 as in GetDbHelper. When
    ''' accountId is not Guid.Empty, that account is excluded, so a caller can look for other
    ''' accounts with the same name while leaving out the one being edited. Passing Guid.Empty
    ''' compares against all accounts.
    ''' </summary>
    Public Shared Function SelectOne(ByVal accountName As String, ByVal accountId As Guid) As ExclusiveDataReader
        Dim result As Boolean = False
        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            objCommand.AddParameter("@i_AccountName", accountName, 64)
            Dim sSelect = "[Name] = @i_AccountName"
            If accountId <> Guid.Empty Then
                objCommand.AddParameter("@i_AccountId", accountId)
                sSelect = sSelect & " AND ([AccountId]<>@i_AccountId)"
            End If

            Return objCommand.ExecuteReader _
            ("SELECT * FROM [Accounts] left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID WHERE " & sSelect, CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Shared by Insert and Update: the mode decides the SQL that CommandHelper generates and which
    ''' date parameters are stamped. It has a side effect on this object, because an empty AccountId
    ''' is replaced by a new Guid before being added as the id parameter.
    ''' </summary>
    Private Function GetDbHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim commandHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        commandHelper.SqlMode = mode
        If AccountId = Guid.Empty Then AccountId = Guid.NewGuid
        commandHelper.AddID("@AccountID", AccountId)

        commandHelper.AddParameter("@Name", Name, 64)
        commandHelper.AddParameter("@CompanyPhone", CompanyPhone, 32)
        commandHelper.AddParameter("@Website", Website, 255)
        commandHelper.AddParameter("@OwnershipId", _ownershipId)
        commandHelper.AddParameter("@IndustryId", _industryId)
        commandHelper.AddParameter("@ParentId", _parentId)
        commandHelper.AddParameter("@Description", Description, 2048)
        commandHelper.AddParameter("@IsPrivate", IsShared)
        commandHelper.AddParameter("@OwnerId", OwnerId)
        'UPDATE_V5
        commandHelper.AddParameter("@Country", Country, 2)
        If SUPPORTS_BRANCHNAME Then
            commandHelper.AddParameter("@CoreName", CoreName, 48)
            commandHelper.AddParameter("@BranchName", BranchName, 16)
        End If
        If SUPPORTS_COUNTRYNAME Then
            commandHelper.AddParameter("@CountryName", CountryName, 64)
        End If
        ' DetailsStamp is added only when CommandHelper.IsValidDate accepts it. Otherwise no
        ' @DetailsStamp parameter is created at all.
        If SUPPORTS_DETAILSTAMP AndAlso CommandHelper.IsValidDate(DetailsStamp) Then
            commandHelper.AddParameter("@DetailsStamp", DetailsStamp)
        End If

        If SUPPORTS_SAMESHIPPING Then
            commandHelper.AddParameter("@HasShippingAddress", HasShippingAddress)
        End If
        'END_UPDATE_V5

        If DatabaseHelper.SUPPORTS_FORMID Then
            commandHelper.AddParameter("@FormID", FormID)
        End If


        ' Lead and price-level parameters are added only when those features report support, so
        ' the parameter list depends on the database in use.
        If TLeads.Supported Then
            commandHelper.AddParameter("@LeadID", LeadID)
            commandHelper.AddParameter("@LeadSourceID", LeadSourceID)
        End If
        If DatabaseHelper.SUPPORTS_PRICELEVELS Then
            commandHelper.AddParameter("@PriceLevelID", PriceLevelID)
        End If

        ' Insert stamps both CreationDate and LastEditDate, while Update stamps only LastEditDate,
        ' so an update leaves the creation date untouched. Any other mode adds neither.
        Select Case mode
            Case CommandSqlMode.Insert
                commandHelper.AddParameter("@CreationDate", Date.UtcNow)
                commandHelper.AddParameter("@LastEditDate", Date.UtcNow)
            Case CommandSqlMode.Update
                commandHelper.AddParameter("@LastEditDate", Date.UtcNow)
        End Select

        Return commandHelper
    End Function

    ''' <summary>
    ''' Uses the same GetDbHelper parameter set in Update mode, then registers the change for sync
    ''' only when result is True.
    ''' </summary>
    Public Function Update(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using objCommand As CommandHelper = GetDbHelper(CommandSqlMode.Update)
            objCommand.ExecuteNonQuery("UPDATE [Accounts]  " & objCommand.GetSql, CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    ''' <summary>
    ''' Works as an upsert on AccountAccountTypes. It first refreshes LastEditDate on an existing
    ''' link and inserts a row only when that update touched 0 rows. For example, the first call for
    ''' a pair affects 0 rows and inserts, with both dates set to the same currentDate. A repeat
    ''' call affects 1 row and returns True without inserting.
    ''' </summary>
    Public Shared Function SetType(ByVal accountId As Guid, ByVal accountTypeId As Guid) As Boolean
        Dim result As Boolean = False

        Using ObjCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ObjCommand.AddParameter("@i_AccountId", accountId)
            ObjCommand.AddParameter("@i_AccountTypeId", accountTypeId)
            Dim currentDate = Date.UtcNow
            ObjCommand.AddParameter("@LastEdit", currentDate)
            ObjCommand.AddParameter("@Creation", currentDate)
            Dim affected As Integer = ObjCommand.ExecuteNonQueryAffected("UPDATE AccountAccountTypes Set LastEditDate=@LastEdit where  [AccountId]=@i_AccountId And  [AccountTypeId]=@i_AccountTypeId")
            If affected = 0 Then
                ObjCommand.ExecuteNonQuery("INSERT INTO [AccountAccountTypes] ([AccountId], [AccountTypeId],[LastEditDate],[CreationDate]) VALUES (@i_AccountId, @i_AccountTypeId,@LastEdit,@Creation)", _
                                                    CommandType.Text, result)
            Else
                result = affected > 0
            End If
            Return result
        End Using

    End Function

    ''' <summary>
    ''' Removes the link for one account and type pair. The result comes straight from
    ''' ExecuteNonQuery, and no sync registration is made for link rows.
    ''' </summary>
    Public Shared Function UnSetType(ByVal accountId As Guid, ByVal accountTypeId As Guid) As Boolean
        Dim result As Boolean = False

        Using ObjCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ObjCommand.AddParameter("@i_AccountId", accountId)
            ObjCommand.AddParameter("@i_AccountTypeId", accountTypeId)

            ObjCommand.ExecuteNonQuery("DELETE FROM [AccountAccountTypes] WHERE [AccountId] = @i_AccountId AND [AccountTypeId] = @i_AccountTypeId", _
                                                CommandType.Text, result)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Same upsert pattern as SetType, applied to AccountAccountProducts and keyed by account and
    ''' product id.
    ''' </summary>
    Public Shared Function SetProduct(ByVal accountId As Guid, ByVal accountProductId As Guid) As Boolean
        Dim result As Boolean = False

        Using ObjCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ObjCommand.AddParameter("@i_AccountId", accountId)
            ObjCommand.AddParameter("@i_AccountProductId", accountProductId)
            Dim currentDate = Date.UtcNow
            ObjCommand.AddParameter("@LastEdit", currentDate)
            ObjCommand.AddParameter("@Creation", currentDate)
            Dim affected As Integer = ObjCommand.ExecuteNonQueryAffected("UPDATE AccountAccountProducts Set LastEditDate=@LastEdit where  [AccountId]=@i_AccountId And [AccountProductId]=@i_AccountProductId")
            If affected = 0 Then
                ObjCommand.ExecuteNonQuery("INSERT INTO [AccountAccountProducts] ([AccountId], [AccountProductId],[LastEditDate],[CreationDate]) VALUES (@i_AccountId, @i_AccountProductId,@LastEdit,@Creation)", _
                                                       CommandType.Text, result)
            Else
                result = affected > 0
            End If
            Return result
        End Using

    End Function

    Public Shared Function UnSetProduct(ByVal accountId As Guid, ByVal accountProductId As Guid) As Boolean
        Dim result As Boolean = False

        Using ObjCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ObjCommand.AddParameter("@i_AccountId", accountId)
            ObjCommand.AddParameter("@i_AccountProductId", accountProductId)

            ObjCommand.ExecuteNonQuery("DELETE FROM [AccountAccountProducts] WHERE [AccountId] = @i_AccountId AND [AccountProductId] = @i_AccountProductId", _
                                               CommandType.Text, result)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Builds two filters. sWhere holds conditions on Accounts columns, while branchWhere collects
    ''' City, State, address and ZipCode conditions that run against the Branches table. Each
    ''' AddLikeParameter call is given the filter string it extends. On the filter account, OwnerId
    ''' and LeadSourceID are tested only when they are not Guid.Empty. Passing account as Nothing
    ''' leaves only the free-text, address, query and id filters.
    ''' </summary>
    Public Shared Function FindAccounts(ByVal account As TAccounts, ByVal searchAnywhere As String, ByVal city As String, ByVal state As String, ByVal address1 As String, ByVal address2 As String, ByVal zipcode As String, ByVal queryWhere As String, ByVal ids As HashSet(Of Guid)) As ExclusiveDataReader
        Try
            Dim bVal As Boolean = False

            Using ObjCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim sWhere = ""


                If account IsNot Nothing Then
                    If account.OwnerId <> Guid.Empty Then
                        ObjCommand.AddParameter("@i_OwnerId", account.OwnerId)
                        sWhere = "(OwnerId = @i_OwnerId)"
                    End If

                    ObjCommand.AddLikeParameter("Name", account.Name, sWhere)
                    ObjCommand.AddLikeParameter("CompanyPhone", account.CompanyPhone, sWhere)
                    ObjCommand.AddLikeParameter("Website", account.Website, sWhere)
                    If account.LeadSourceID <> Guid.Empty Then
                        ObjCommand.AddParameter("@LeadSourceID", account.LeadSourceID)
                        ObjCommand.AppendAnd(sWhere, "LeadSourceID=@LeadSourceID")
                    End If
                End If

                ' searchAnywhere is split across the Name, CompanyPhone and Website columns under
                ' the parameter prefix search, and the result extends sWhere.
                If Not String.IsNullOrEmpty(searchAnywhere) Then
                    ObjCommand.AddAndSplitLikeParameter(New String() {("Name"), ("CompanyPhone"), ("Website")}, searchAnywhere, "search", sWhere)
                End If

                Dim branchWhere As String = ""

                ObjCommand.AddLikeParameter("City", city, branchWhere)
                ObjCommand.AddLikeParameter("State", state, branchWhere)

                ' HasShippingAddress narrows results only when True. False does not ask for
                ' accounts without a shipping address.
                If account IsNot Nothing AndAlso account.HasShippingAddress Then
                    If sWhere.Length > 0 Then
                        sWhere &= " AND "
                    End If
                    sWhere &= ("HasShippingAddress=1")
                End If

                ' Address1 and Address2 are combined with OR inside one parenthesised group, which
                ' is then joined to the other branch conditions with AND. For example, Address1
                ' Main with Address2 empty gives (Address1 like p1), while both set gives
                ' (Address1 like p1 OR Address2 like p2).
                If Not String.IsNullOrEmpty(address1) OrElse Not String.IsNullOrEmpty(address2) Then
                    Dim address1Param = ObjCommand.AddLikeParameter("Address1", address1)
                    Dim address2Param = ObjCommand.AddLikeParameter("Address2", address2)
                    If branchWhere.Length > 0 Then
                        branchWhere &= " AND "
                    End If
                    branchWhere &= ("(")
                    If Not String.IsNullOrEmpty(address1Param) Then
                        If String.IsNullOrEmpty(address2Param) Then
                            branchWhere &= (String.Format("{0} like {1}", "Address1", address1Param))
                        Else
                            branchWhere &= (String.Format("{0} like {1} OR {2} like {3}", "Address1", address1Param, "Address2", address2Param))
                        End If
                    Else
                        branchWhere &= (String.Format("{0}  like {1}", "Address2", address2Param))
                    End If
                    branchWhere &= (")")
                End If

                ObjCommand.AddLikeParameter("ZipCode", zipcode, branchWhere)


                If account IsNot Nothing Then
                    ObjCommand.AddLikeParameter("Country", account.Country, sWhere)
                End If


                Dim fromBranches As HashSet(Of Guid) = Nothing

                ' Branch conditions are resolved first in a separate query that collects each
                ' matching AccountID. The set is then folded back into sWhere as an id list.
                If branchWhere.Length > 0 Then
                    ' retrieve ids from branches used subselects 
                    Dim fromBranches2 = New HashSet(Of Guid)

                    Using branchReader = ObjCommand.ExecuteReader("Select AccountID From Branches Where " & branchWhere)
                        While branchReader.Reader.Read
                            fromBranches2.Add(branchReader.Reader.GetGuid(0))
                        End While
                    End Using

                    ' NoneAppended replaces the whole filter with 1=0, so the final query returns
                    ' no rows. TooManyIds keeps the set in fromBranches, and it is handed to the
                    ' reader through LimitToIds.
                    Select Case DatabaseHelper.AppendWhereIDs(sWhere, "AccountId", fromBranches2)
                        Case AppendIdsResult.NoneAppended
                            sWhere = "1=0"
                            ' nothing matched.. return empty
                        Case AppendIdsResult.TooManyIds
                            fromBranches = fromBranches2
                    End Select

                End If
                ' ids narrows by primary key. queryWhere, SQL text from the caller, is ANDed on
                ' last.
                DatabaseHelper.AppendWhereIDs(sWhere, "Accounts.AccountID", ids)

                If Not String.IsNullOrEmpty(queryWhere) Then
                    If sWhere.Length > 0 Then
                        sWhere = sWhere & " AND " & queryWhere
                    Else
                        sWhere = queryWhere
                    End If
                End If
                If sWhere.Length > 0 Then
                    sWhere = " WHERE " & sWhere
                End If
                Dim sSql As String = "SELECT Accounts.*,Accounts_Ext.* FROM Accounts left outer join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID " & sWhere
                Dim reader As ExclusiveDataReader = ObjCommand.ExecuteReader(sSql, CommandType.Text, bVal)
                ' fromBranches is still Nothing here unless the TooManyIds case set it.
                reader.LimitToIds = fromBranches
                Return reader

            End Using
        Catch e As Exception
            ' Any failure is rethrown when ids is Nothing. Otherwise the whole search is repeated
            ' once with ids set to Nothing. If that attempt also fails, ids is Nothing there, so
            ' the exception propagates.
            If (ids Is Nothing) Then
                Throw
            End If
            'probably a table didn't exists or SQL error caused by undefined custom field
            Return TAccounts.FindAccounts(account, searchAnywhere, city, state, address1, address2, zipcode, queryWhere, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Name, city and state become LIKE patterns: spaces turn into % and a trailing % is added. For
    ''' example, acme corp becomes acme%corp%, matching names that begin with acme and contain corp
    ''' later. With neither city nor state given, only Accounts is read, without Accounts_Ext
    ''' columns. Otherwise the account needs a branch matching both, and a missing city or state
    ''' becomes a bare %.
    ''' </summary>
    Public Shared Function FindAccounts(ByVal name As String, ByVal city As String, ByVal state As String) As ExclusiveDataReader
        Dim result As Boolean = False

        Using objCommand As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sSql As String = String.Empty

            If String.IsNullOrEmpty(city) AndAlso String.IsNullOrEmpty(state) Then
                sSql = "SELECT * FROM [Accounts]" & vbTab & _
                            "WHERE [Name] LIKE @i_Name"
                objCommand.AddParameter("@i_Name", name.Replace(" ", "%") + "%")
            Else
                sSql = "SELECT * FROM [Accounts] left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID" & vbTab & _
                            "WHERE [Name] LIKE @i_Name and ([AccountId] IN (SELECT [AccountId] FROM [Branches] WHERE [City] LIKE @i_City AND [State] LIKE @i_State))"

                objCommand.AddParameter("@i_Name", name.Replace(" ", "%") + "%")
                objCommand.AddParameter("@i_City", If(city, "").Replace(" ", "%") + "%")
                objCommand.AddParameter("@i_State", If(state, "").Replace(" ", "%") + "%")
            End If

            Return objCommand.ExecuteReader(sSql, CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Builds the report query as two growing strings, a select list and a FROM clause with joins.
    ''' Each optional column group is included when queryParameters is Nothing or HasField does not
    ''' answer False for it; an unknown answer counts as wanted. When a group is left out, a literal
    ''' string is selected under the same alias, so the column names stay the same while the join is
    ''' skipped. The query runs through ExecuteReportQuery and is copied into a DataTable named
    ''' Accounts.
    ''' </summary>
    Public Shared Function SelectAllAccounts(customFields As DatabaseFieldInfo(), AccountsType1 As String, AccountsType2 As String, queryParameters As IReportingParameters) As DataTable

        Dim accountsType1Name = ""
        Dim accountsType2Name = ""

        Using db As New DatabaseHelper

            Dim names = db.ReadUserDefinedFields(New Integer() {FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two})

            accountsType1Name = names(FieldGroups.AccountTypes_One)
            accountsType2Name = names(FieldGroups.AccountTypes_Two)

            ' The display names of the two type groups become part of the aliases. If they are
            ' equal ignoring case, 2 is appended to the second; for example, Region and region
            ' give [AccountsType1_Region] and [AccountsType2_region2].
            If String.Equals(accountsType1Name, accountsType2Name, StringComparison.OrdinalIgnoreCase) Then
                accountsType2Name &= "2"
            End If

            Dim forSQLServer As Boolean = DatabaseHelper.DbFactory.DbFactoryType = DbFactoryType.MsSqlDb

            Dim sbFields As New System.Text.StringBuilder("Accounts.Name , Accounts.LastEditDate, Accounts.CreationDate, Accounts.Country, Accounts.BranchName, Accounts.website, Accounts.companyphone, Accounts.description")
            Dim sbTables As New System.Text.StringBuilder(" FROM [Accounts] ")

            Dim cteamAcctTypeId1 = "[AccountsType1_" & accountsType1Name & "]"
            Dim haveAccountsType1 As Boolean = False
            ' AccountsType1 and AccountsType2 are column names placed inside brackets, and a null
            ' value is reported as Undefined. Sample runs always select the real columns.
            If queryParameters Is Nothing OrElse queryParameters.Sample OrElse queryParameters.HasField(cteamAcctTypeId1).GetValueOrDefault(True) Then
                sbFields.Append(", case when [" & AccountsType1 & "] is null then 'Undefined' else [" & AccountsType1 & "] end AS " & cteamAcctTypeId1)
                haveAccountsType1 = True
            Else
                sbFields.Append(",'Type1' As " & cteamAcctTypeId1)
            End If

            Dim cteamAcctTypeId2 = "[AccountsType2_" & accountsType2Name & "]"
            ' Custom fields are included when type 1 was selected, when parameters are absent,
            ' when a sample is run, or when any custom field is asked for. The flag is passed
            ' inverted to DoSelect.
            Dim includeCustomFields As Boolean = haveAccountsType1 OrElse queryParameters Is Nothing OrElse queryParameters.Sample OrElse _
                customFields.Any(Function(x) queryParameters.HasField(x.Name).GetValueOrDefault(True))
            Dim haveAccountsType2 As Boolean = False
            If queryParameters Is Nothing OrElse queryParameters.Sample OrElse queryParameters.HasField(cteamAcctTypeId2).GetValueOrDefault(True) Then
                sbFields.Append(", case when [" & AccountsType2 & "] is null then 'Undefined' else [" & AccountsType2 & "] end AS " & cteamAcctTypeId2)
                haveAccountsType2 = True
            Else
                sbFields.Append(",'Type2' As " & cteamAcctTypeId2)
            End If

            Dim selectCustomFields As String = DatabaseHelper.DoSelect("Account_", customFields, Not includeCustomFields)
            If Not String.IsNullOrEmpty(selectCustomFields) Then
                sbFields.Append(","c)
                sbFields.Append(selectCustomFields)
                If includeCustomFields Then
                    haveAccountsType2 = True
                End If
            End If

            ' haveAccountsType2 also serves as the flag for the extension join. It is set by
            ' selecting type 2 or by included custom fields producing SQL, and only then is
            ' Accounts_Ext joined. Without the join, placeholder columns named after the
            ' AccountsType1 and AccountsType2 arguments are added instead.
            If haveAccountsType2 Then
                sbTables.Append(" left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID")
            Else
                sbFields.Append(String.Concat(", 'Type1' as ", AccountsType1))
                sbFields.Append(String.Concat(", 'Type2' as ", AccountsType2))
            End If

            ' An account's own CountryName wins when it is not empty. Otherwise the name comes
            ' from NamedObjects by country code. The CASE inside the join condition lets the code
            ' lookup match only rows whose CountryName is the empty string.
            If queryParameters Is Nothing OrElse queryParameters.HasField("CountryName").GetValueOrDefault(True) Then
                sbFields.Append(", case when Accounts.CountryName <> '' then Accounts.CountryName else CountryName.Name end AS CountryName ")
                sbTables.Append(" left join NamedObjects AS CountryName on case when Accounts.countryName = '' then CountryName.code end = Accounts.Country and CountryName.ObjectTypeID = '74d730ef-9907-4f8e-b9ab-e61fc63fbdbd'")
            Else
                sbFields.Append(", 'Country' as CountryName")
            End If


            If queryParameters Is Nothing OrElse queryParameters.HasField("LeadSourceName").GetValueOrDefault(True) Then
                sbFields.Append(", case when LeadSource.Name is null then 'Undefined' else LeadSource.Name end AS LeadSourceName")
                sbTables.Append(" left join NamedObjects AS LeadSource on Accounts.LeadSourceId = LeadSource.Id")
            Else
                sbFields.Append(",'LeadSource' as LeadSourceName")
            End If

            ' Billing columns need at least one billing field requested, and on SQL Server
            ' HasField with an empty name must also return a value. When parameters are Nothing,
            ' they are always included. The address rows come from GetSelectOnCoords and are
            ' joined on ObjectID.
            If queryParameters Is Nothing OrElse ((queryParameters.HasField("BillingAddress").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("BillingAddress1").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("BillingAddress2").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("BillingCity").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("BillingState").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("BillingCountry").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("BillingZipcode").GetValueOrDefault(True)) AndAlso _
                Not (forSQLServer AndAlso Not queryParameters.HasField("").HasValue)) Then

                sbFields.Append(",AddressMain.Coord AS BillingAddress, AddressMain.Line1 AS BillingAddress1, AddressMain.Line2 AS BillingAddress2, AddressMain.ZipCode AS BillingZipcode, AddressMain.City AS BillingCity, AddressMain.State AS BillingState, AddressMain.Country AS BillingCountry")
                sbTables.Append(" left join " & TAccounts.GetSelectOnCoords("736E8CDF-6F73-45AF-869D-84DA02A61576", "098D7FF2-A5D6-4FA2-B8E5-32EF0A1FBD2B", "AddressMain") & " On Accounts.AccountId=AddressMain.ObjectID ")
            Else
                sbFields.Append(",'BillingAddress' AS BillingAddress, 'BillingAddress1' AS BillingAddress1, 'BillingAddress2' AS BillingAddress2, 'BillingZipcode' AS BillingZipcode, 'BillingCity' AS BillingCity, 'BillingState' AS BillingState, 'BillingCountry' AS BillingCountry")
            End If

            ' Same rule as billing, with a different coord type id, so billing and shipping are
            ' two separate joins on Coords.
            If queryParameters Is Nothing OrElse ((queryParameters.HasField("ShippingAddress").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("ShippingAddress1").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("ShippingAddress2").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("ShippingCity").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("ShippingState").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("ShippingCountry").GetValueOrDefault(True) OrElse _
                queryParameters.HasField("ShippingZipcode").GetValueOrDefault(True)) AndAlso _
                Not (forSQLServer AndAlso Not queryParameters.HasField("").HasValue)) Then

                sbFields.Append(", AddressShip.Coord AS ShippingAddress, AddressShip.Line1 AS ShippingAddress1, AddressShip.Line2 AS ShippingAddress2, AddressShip.ZipCode AS ShippingZipCode, AddressShip.City AS ShippingCity, AddressShip.State AS ShippingState, AddressShip.Country AS ShippingCountry")
                sbTables.Append(" left join " & TAccounts.GetSelectOnCoords("736E8CDF-6F73-45AF-869D-84DA02A61576", "6f062256-d4d9-4fbd-b9dc-7e59be7f4cf9", "AddressShip") & " On Accounts.AccountId=AddressShip.ObjectID ")
            Else
                sbFields.Append(", 'ShippingAddress' AS ShippingAddress, 'ShippingAddress1' AS ShippingAddress1, 'ShippingAddress2' AS ShippingAddress2, 'ShippingZipCode' AS ShippingZipCode, 'ShippingCity' AS ShippingCity, 'ShippingState' AS ShippingState, 'ShippingCountry' AS ShippingCountry")
            End If

            ' Owner is the user's first and last name joined by a space, or Undefined when both
            ' are null.
            If queryParameters Is Nothing OrElse queryParameters.HasField("Owner").GetValueOrDefault(True) Then
                sbFields.Append(", case when (Users.FirstName is null and Users.LastName is null) then 'Undefined' else Users.FirstName + ' ' + Users.LastName end AS Owner")
                sbTables.Append(" left join Users on Accounts.OwnerId = Users.UserId")
            Else
                sbFields.Append(",'Owner' as Owner")
            End If


            ' The command comes from the same DatabaseHelper that read the type names. The reader
            ' is consumed into the table before the reader, command and helper are disposed.
            Using objCommand As CommandHelper = db.CreateCommand(False)

                Dim query = sbFields.ToString() & " " & sbTables.ToString()

                Using reader As ExclusiveDataReader = objCommand.ExecuteReportQuery(query, queryParameters)
                    Return reader.FillTable("Accounts")

                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns a derived table aliased as tableAlias. For each ObjectID, it holds the Coords row
    ''' with the latest LastEditDate among rows of the given object and coord type whose Coord is
    ''' not null. The inner query picks that date per object, and the outer join fetches the full
    ''' row. Both ids are pasted into the SQL text by replacing the %OBJECTTYPEID% and %COORDTYPEID%
    ''' markers, so they must already be valid inside quotes.
    ''' </summary>
    Friend Shared Function GetSelectOnCoords(objectTypeID As String, coordTypeId As String, tableAlias As String) As String
        Dim useEmptyTables As Boolean = False
        If useEmptyTables Then
            Return "(select  * from Coords where id is null) as " & tableAlias
        Else
            Dim coordsTypeID As String = "(SELECT c.* FROM Coords as c INNER JOIN (SELECT objectid, max(LastEditDate) AS lasteditdate FROM Coords WHERE ObjectTypeID='%OBJECTTYPEID%' AND CoordTypeID='%COORDTYPEID%' AND NOT Coord IS null GROUP BY ObjectID) x ON c.objectid=x.objectid AND c.lasteditdate=x.lasteditdate WHERE c.ObjectTypeID='%OBJECTTYPEID%' AND c.CoordTypeID='%COORDTYPEID%' ) as  " & tableAlias
            coordsTypeID = coordsTypeID.Replace("%OBJECTTYPEID%", objectTypeID)
            coordsTypeID = coordsTypeID.Replace("%COORDTYPEID%", coordTypeId)
            Return coordsTypeID
        End If
    End Function
#End Region

#Region "Marketing Mail"
    Private _FormID As Guid


    Public Property FormID As Guid

        Get
            Return Me._FormID
        End Get
        Set(ByVal value As Guid)
            Me._FormID = value
        End Set
    End Property
#End Region

#Region "Leads"
    ''' <summary>
    ''' Reads return Guid.Empty when CommonObject holds no lead. The setter always stores a value,
    ''' so once assigned here the field holds a value from then on, even Guid.Empty. GetDbHelper
    ''' writes LeadID and LeadSourceID only when TLeads.Supported is set.
    ''' </summary>
    Public Property LeadID() As Guid
        Get
            Return CommonObject.LeadId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            CommonObject.LeadId = value
        End Set
    End Property

    Public Property LeadSourceID() As Guid
        Get
            Return CommonObject.LeadSourceId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            CommonObject.LeadSourceId = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Private, so Id is reachable only through IHasId. It mirrors AccountId and keeps no copy of
    ''' its own.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements IHasId.Id
        Get
            Return AccountId
        End Get
    End Property

#Region "Price Levels"
    ''' <summary>
    ''' Same nullable forwarding as LeadID. GetDbHelper writes it only when price levels are
    ''' supported.
    ''' </summary>
    Public Property PriceLevelID() As Guid
        Get
            Return CommonObject.PriceLevelId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            CommonObject.PriceLevelId = value
        End Set
    End Property
#End Region

End Class
