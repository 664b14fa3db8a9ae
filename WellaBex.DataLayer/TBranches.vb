' Reads and writes rows of the Branches table, where each branch belongs to an account. Insert and
' Update share AddParameters for the common columns. When the branch is flagged primary, they
' first clear the Primary flag on the account's other branches using the same command helper, so
' the saved branch becomes the account's primary one. Lookups go by branch id, by one or more
' account ids with an optional primary filter, or return the whole table. Each successful write is
' registered with DataSyncHelper.
Imports System.Data.Common

Public NotInheritable Class TBranches
    Implements IHasId

    Private _branchId As Guid
    Private _name, _address1, _address2, _state, _city,
    _zipCode, _phone As String
    Private _primary As Boolean
    Private _accountId As Guid

    Public Property BranchId() As Guid
        Get
            Return Me._branchId
        End Get
        Set(ByVal value As Guid)
            Me._branchId = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            Me._name = value
        End Set
    End Property

    Public Property Address1() As String
        Get
            Return Me._address1
        End Get
        Set(ByVal value As String)
            Me._address1 = value
        End Set
    End Property

    Public Property Address2() As String
        Get
            Return Me._address2
        End Get
        Set(ByVal value As String)
            Me._address2 = value
        End Set
    End Property

    Public Property State() As String
        Get
            Return Me._state
        End Get
        Set(ByVal value As String)
            Me._state = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return Me._city
        End Get
        Set(ByVal value As String)
            Me._city = value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return Me._zipCode
        End Get
        Set(ByVal value As String)
            Me._zipCode = value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return Me._phone
        End Get
        Set(ByVal value As String)
            Me._phone = value
        End Set
    End Property

    Public Property [Primary]() As Boolean
        Get
            Return Me._primary
        End Get
        Set(ByVal value As Boolean)
            Me._primary = value
        End Set
    End Property

    Public Property AccountId() As Guid
        Get
            Return Me._accountId
        End Get
        Set(ByVal value As Guid)
            Me._accountId = value
        End Set
    End Property

    ''' <summary>
    ''' Saved with the other columns through AddParameters, but without the length limit given to
    ''' the other text fields.
    ''' </summary>
    Public Property Country As String
    Public Property CountryName As String

    ''' <summary>
    ''' Returns False without touching the table when CheckAllowDelete refuses. A successful delete
    ''' is registered for synchronisation first and the delete helper is committed afterwards, which
    ''' is the reverse of the order used for activity types.
    ''' </summary>
    Public Shared Function Delete(ByVal branchId As Guid, args As DeleteArgs) As Boolean
        Dim helper = DatabaseHelper.Instance.CheckAllowDelete(branchId)
        If Not helper.Allowed Then Return False
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_BranchId", branchId)
            oDatabaseHelper.ExecuteNonQuery( _
                "DELETE FROM [Branches] WHERE [BranchId]=@i_BranchId", CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterDelete(GetType(TBranches), branchId)
        If result Then helper.Commit(args)
        Return result
    End Function

    ''' <summary>
    ''' Inserts the branch with its creation and last-edit times set from one UTC timestamp.
    ''' ExecuteNonQuery also receives a function that calls Update on this object; CommandHelper
    ''' decides when that function is invoked.
    ''' </summary>
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' A primary branch demotes the account's current primary first. With branches A
            ' (primary) and B, inserting a primary C clears A and leaves C as the only primary.
            ' The insert's result then overwrites the result of this step.
            If Me._primary Then
                oDatabaseHelper.AddParameter("@i_AccountId", Me._accountId)
                oDatabaseHelper.ExecuteNonQuery( _
                        "UPDATE [Branches] SET [Primary] = 0 WHERE	[AccountId] = @i_AccountId And [Primary]<>0", CommandType.Text, result)
                ' The command is reused for the insert, which adds @i_AccountId again, so the
                ' parameters of the demotion step must be cleared first.
                oDatabaseHelper.Command.Parameters.Clear()
            End If
            oDatabaseHelper.AddID("@i_Id", Me._branchId)
            Me.AddParameters(oDatabaseHelper)
            oDatabaseHelper.AddParameter("@i_AccountId", Me._accountId)

            Dim dtNow = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", dtNow)
            oDatabaseHelper.AddParameter("@Creation", dtNow)
            oDatabaseHelper.ExecuteNonQuery( _
                "INSERT INTO [Branches] ([BranchId],[Name],[Address1],[Address2],[City],[State],[ZipCode],[Phone],[Primary],[AccountId],[Country],[CountryName],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Address1,@i_Address2,@i_City,@i_State,@i_ZipCode,@i_Phone,@i_Primary,@i_AccountId,@country,@countryName,@LastEdit,@Creation)", _
                Function() Me.Update(parentItem), result)
            ' A failed insert resets the id to Guid.Empty; a successful one is registered for
            ' synchronisation with the parent audit item.
            If Not result Then
                Me._branchId = Guid.Empty
            Else
                DataSyncHelper.RegisterInsert(Me, parentItem)
            End If
        End Using
        Return result
    End Function

    Public Shared Function SelectOne(ByVal branchId As Guid) As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_BranchId", branchId)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT * FROM [Branches] WHERE [BranchId]=@i_BranchId", CommandType.Text, result)
        End Using
    End Function

    Public Shared Function SelectByAccount(accountId As Guid) As ExclusiveDataReader
        Return SelectByAccount(accountId, Nothing)
    End Function

    ''' <summary>
    ''' Wraps the single id in an array so one query builder serves both cases; Nothing for
    ''' usePrimary means no primary filter.
    ''' </summary>
    Public Shared Function SelectByAccount(accountId As Guid, usePrimary As Boolean?) As ExclusiveDataReader
        Return SelectByAccounts({accountId}, usePrimary)
    End Function

    ''' <summary>
    ''' Starts from an empty condition. AppendWhereIDs adds the AccountID test, and AddWhereAnd adds
    ''' the Primary test when usePrimary has a value. WHERE is prefixed only if some condition was
    ''' produced, so with nothing added every branch is returned.
    ''' </summary>
    Public Shared Function SelectByAccounts(accountIds As Guid(), usePrimary As Boolean?) As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            DatabaseHelper.AppendWhereIDs(where, "AccountID", accountIds)
            If usePrimary IsNot Nothing Then
                DatabaseHelper.AddWhereAnd(where, _
                                            "[Primary]=@Primary")
                oDatabaseHelper.AddParameter("@Primary", usePrimary.Value)
            End If
            If where.Length > 0 Then
                where = " WHERE " & where
            End If
            Return oDatabaseHelper.ExecuteReader( _
                 "SELECT * FROM [Branches]" & where, _
                CommandType.Text, result)
        End Using
    End Function


    ''' <summary>
    ''' Returns all branches, unfiltered and in no stated order.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT * FROM [Branches]", CommandType.Text, result)
        End Using
    End Function


    ''' <summary>
    ''' Adds the parameters shared by Insert and Update. The number after a text value is passed as
    ''' that parameter's size, for example 10 for the zip code. The branch id and account id are
    ''' left to the callers.
    ''' </summary>
    Private Sub AddParameters(oDatabaseHelper As CommandHelper)
        oDatabaseHelper.AddParameter("@i_Name", Me._name, 64)
        oDatabaseHelper.AddParameter("@i_Address1", Me._address1, 64)
        oDatabaseHelper.AddParameter("@i_Address2", Me._address2, 64)
        oDatabaseHelper.AddParameter("@i_City", Me._city, 64)
        oDatabaseHelper.AddParameter("@i_State", Me._state, 64)
        oDatabaseHelper.AddParameter("@i_ZipCode", Me._zipCode, 10)
        oDatabaseHelper.AddParameter("@i_Phone", Me._phone, 32)
        oDatabaseHelper.AddParameter("@i_Primary", Me._primary)

        oDatabaseHelper.AddParameter("@country", Me.Country)
        oDatabaseHelper.AddParameter("@countryName", Me.CountryName)
    End Sub


    ''' <summary>
    ''' Rewrites the editable columns of the row with this branch id and stamps LastEditDate through
    ''' AddTimestamp. AccountId and CreationDate are not in the SET list, so Update cannot move a
    ''' branch to another account.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' When this branch is primary, every other branch of the account loses the flag.
            ' Excluding this row by BranchId leaves it for the main update, which sets its own
            ' flag. The parameters are then cleared because @i_BranchId is added again.
            If Me._primary Then
                oDatabaseHelper.AddParameter("@i_BranchId", Me._branchId)
                oDatabaseHelper.AddParameter("@i_AccountId", Me._accountId)
                oDatabaseHelper.ExecuteNonQuery( _
                    "UPDATE [Branches] SET [Primary] = 0 WHERE	[AccountId] = @i_AccountId and [BranchId]<>@i_BranchId", CommandType.Text, result)
                oDatabaseHelper.Command.Parameters.Clear()
            End If
            oDatabaseHelper.AddParameter("@i_BranchId", Me._branchId)
            Me.AddParameters(oDatabaseHelper)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery( _
                "UPDATE [Branches] SET [Name]=@i_Name,[Address1]=@i_Address1,[Address2]=@i_Address2,[City]=@i_City, [State]=@i_State,[ZipCode]=@i_ZipCode,[Phone]=@i_Phone,[Primary]=@i_Primary,[Country]=@country,[CountryName]=@countryName,[LastEditDate]=@LastEditDate WHERE [BranchId] = @i_BranchId", CommandType.Text, result)

        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    ''' <summary>
    ''' Private explicit implementation exposing BranchId as IHasId.Id.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return Me.BranchId
        End Get
    End Property

End Class
