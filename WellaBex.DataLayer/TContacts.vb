Imports System
Imports System.Collections.Generic
Imports System.Data
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports System.Text

''' <summary>
''' Represents one contact row, the Contacts table plus its Contacts_Ext row, and holds the shared
''' query builders for contacts. Most scalar properties forward to the CContact held in
''' CommonObject. SyncToOutlook, LeadSourceOther, Birthday, Anniversary, RowConventionID, FormID,
''' the opt-out and primary flags, and the search-only inputs live in private fields on this class
''' instead. Instance methods Insert and Update write the current property values. Shared methods
''' build SELECT text and return an ExclusiveDataReader or a filled DataTable to the caller.
''' </summary>
Public NotInheritable Class TContacts
    Implements IHasId

#Region " Public Methods "

#Region " Data Access Methods "

    ''' <summary>
    ''' Selects all contacts
    ''' </summary>
    ''' <returns>The contact DataTable</returns>
    Public Shared Function SelectAllContacts(ByVal contactFields As DatabaseFieldInfo(), ByVal accFields As DatabaseFieldInfo(), ByVal AccountsType1 As String, ByVal AccountsType2 As String, ByVal ContactsType1 As String, ByVal ContactsType2 As String, ByVal queryParameters As Reporting.IReportingParameters) As DataTable
        ' The report query uses CreateCommand(False), as every read method in this class does.
        ' Every write method here passes True.
        Using oDatabaseHelper As New DatabaseHelper
            Using oCmdHelper As CommandHelper = oDatabaseHelper.CreateCommand(False)
                Dim sqlQuery As String
                Dim contactTypeCustomDataFieldName1 As String = ""
                Dim contactTypeCustomDataFieldName2 As String = ""
                Dim accountTypeCustomDataFieldName1 As String = ""
                Dim accountTypeCustomDataFieldName2 As String = ""
                Dim accfieldList As String = ""
                Dim contactfieldList As String = ""
                ' The four user-defined field names are used only to build column aliases. The
                ' Dictionary indexer below throws KeyNotFoundException if ReadUserDefinedFields
                ' leaves any of the four groups out of its result.
                Dim userFields As Dictionary(Of Integer, String) = oDatabaseHelper.ReadUserDefinedFields({FieldGroups.ContactTypes_One, FieldGroups.ContactTypes_Two, FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two})
                accountTypeCustomDataFieldName1 = userFields(FieldGroups.AccountTypes_One)
                accountTypeCustomDataFieldName2 = userFields(FieldGroups.AccountTypes_Two)
                contactTypeCustomDataFieldName1 = userFields(FieldGroups.ContactTypes_One)
                contactTypeCustomDataFieldName2 = userFields(FieldGroups.ContactTypes_Two)
                ' Both account columns use the same alias prefix "Accounts_", so equal names would
                ' give two result columns with the same name. Appending "2" keeps them apart: if
                ' both are named "Type" (case ignored), the aliases become Accounts_Type and
                ' Accounts_Type2. The contact aliases already differ by prefix, but they get the
                ' same treatment on the next line.
                If String.Equals(accountTypeCustomDataFieldName1, accountTypeCustomDataFieldName2, StringComparison.OrdinalIgnoreCase) Then accountTypeCustomDataFieldName2 &= "2"
                If String.Equals(contactTypeCustomDataFieldName1, contactTypeCustomDataFieldName2, StringComparison.OrdinalIgnoreCase) Then contactTypeCustomDataFieldName2 &= "2"

                ' DoSelect turns the caller's extra field lists into column text with the given
                ' prefixes. The account fields come before the contact fields in the final column
                ' list.
                accfieldList = DatabaseHelper.DoSelect("Account_", accFields, False)
                contactfieldList = DatabaseHelper.DoSelect("Contact_", contactFields, False)
                ' The leading comma is added only when a list is non-empty, so an empty field
                ' array leaves no dangling comma before FROM.
                If accfieldList <> "" Then accfieldList = ", " & accfieldList
                If contactfieldList <> "" Then contactfieldList = ", " & contactfieldList

                ' Caller-supplied column names are bracketed with "]" doubled, and alias names are
                ' double-quoted with '"' doubled, so each name stays a single identifier. The text
                ' starts at the column list with no SELECT keyword and goes, with queryParameters,
                ' to ExecuteReportQuery. The NamedObjects join matches only when
                ' Contacts.CountryName is the empty string, because the CASE yields NULL
                ' otherwise. Owner falls back to the account's owner when the contact's owner is
                ' null or Guid.Empty, and reads 'Undefined' when no user name is found.
                sqlQuery = "Contacts.FirstName, [" & Replace(ContactsType1, "]", "]]") & "] AS ""ContactsType1_" & Replace(contactTypeCustomDataFieldName1, """", """""") & """, [" & Replace(ContactsType2, "]", "]]") & "] AS ""ContactsType2_" & Replace(contactTypeCustomDataFieldName2, """", """""") & """, Contacts.LastName, Contacts.Salutation, Contacts.Title, " & _
                                          " Contacts.Phone, Contacts.PhoneExt, Contacts.Mobile, Contacts.Fax, case when Contacts.CountryName <> '' then Contacts.CountryName else NamedObjects.Name end AS CountryName, " & _
                                          " case when (Users.FirstName is null and Users.LastName is null) then 'Undefined' else Users.FirstName + ' ' + Users.LastName end AS Owner, " & _
                                          " Contacts.Email, Contacts.City, Contacts.Address1, Contacts.Address2, Contacts.State, Contacts.ZipCode, Contacts.CreationDate, Contacts.Country, Contacts.LastEditDate, Accounts.Name AS ""Account Name"", [" & Replace(AccountsType1, "]", "]]") & "] AS ""Accounts_" & Replace(accountTypeCustomDataFieldName1, """", """""") & """, [" & Replace(AccountsType2, "]", "]]") & "] AS ""Accounts_" & Replace(accountTypeCustomDataFieldName2, """", """""") & """" & _
                                          accfieldList & contactfieldList & " " & _
                                          "FROM [Contacts] left join Contacts_Ext on Contacts.ContactID=Contacts_Ext.Ext_ContactID left join Accounts on Accounts.AccountId = Contacts.AccountId left join Accounts_Ext on Accounts.AccountId = Accounts_Ext.Ext_AccountId left join NamedObjects on case when Contacts.countryName = '' then NamedObjects.code end = Contacts.Country and ObjectTypeID = '74d730ef-9907-4f8e-b9ab-e61fc63fbdbd' left join Users on case when (Contacts.ownerid = '00000000-0000-0000-0000-000000000000' or Contacts.ownerid is null) then Accounts.ownerid else Contacts.ownerid end = users.userid "

                ' FillTable reads every row into a table named "Contacts" before the reader,
                ' command and database helper are disposed. The caller therefore gets a filled
                ' DataTable rather than a live reader.
                Using oReader As ExclusiveDataReader = oCmdHelper.ExecuteReportQuery(sqlQuery, queryParameters)
                    Return oReader.FillTable("Contacts")
                End Using
            End Using
        End Using
    End Function

    ' Extracts the data for the contact to a datacontainer
    Public Property CommonObject() As CContact
        Get
            ' Creates a CContact on demand. If the setter was given Nothing, the next read returns
            ' a fresh, empty contact instead, so the forwarding properties below never dereference
            ' Nothing.
            If _commonObject Is Nothing Then _commonObject = New CContact
            Return _commonObject
        End Get
        Set(ByVal Value As CContact)
            _commonObject = Value
        End Set
    End Property
    ''' <summary>
    ''' Also filled by the constructor, so it is Nothing only after the CommonObject setter receives
    ''' Nothing. Values kept in this class's own private fields are not part of it and survive a
    ''' swap of CommonObject.
    ''' </summary>
    Private _commonObject As CContact

    ''' <summary>
    ''' CContact holds a nullable owner; a null owner reads here as Guid.Empty. The setter always
    ''' stores a value, so assigning Guid.Empty stores an empty Guid rather than null.
    ''' </summary>
    Public Property OwnerID() As Guid
        Get
            Return CommonObject.OwnerId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            CommonObject.OwnerId = Value
        End Set
    End Property
    '' Gets or sets the ID
    Public Property ContactId() As Guid
        Get
            Return CommonObject.ContactId
        End Get
        Set(ByVal Value As Guid)
            CommonObject.ContactId = Value
        End Set
    End Property
    ''Get or Sets the First Name 
    Public Property FirstName() As String
        Get
            Return CommonObject.FirstName
        End Get
        Set(ByVal Value As String)
            CommonObject.FirstName = Value
        End Set
    End Property

    ''' <summary>
    ''' Three states with distinct effects in UpdateExtendedFields. Nothing leaves Contacts_Ext
    ''' untouched; True or False writes 1 or 0.
    ''' </summary>
    Public Property SyncToOutlook() As Boolean?
        Get
            Return _SyncToOutlook
        End Get
        Set(ByVal value As Boolean?)
            _SyncToOutlook = value
        End Set
    End Property
    Private _SyncToOutlook As Boolean?
    ''Get or Sets the Last Name 
    Public Property LastName() As String
        Get
            Return CommonObject.LastName
        End Get
        Set(ByVal Value As String)
            CommonObject.LastName = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return CommonObject.Title
        End Get
        Set(ByVal value As String)
            CommonObject.Title = value
        End Set
    End Property

    ''' <summary>
    ''' The address properties read and write CommonObject.Address, so replacing CommonObject
    ''' replaces all address values at once.
    ''' </summary>
    Public Property Address1() As String
        Get
            Return CommonObject.Address.Address1
        End Get
        Set(ByVal Value As String)
            CommonObject.Address.Address1 = Value
        End Set
    End Property

    Public Property Address2() As String
        Get
            Return CommonObject.Address.Address2
        End Get
        Set(ByVal Value As String)
            CommonObject.Address.Address2 = Value
        End Set
    End Property

    Public Property State() As String
        Get
            Return CommonObject.Address.State
        End Get
        Set(ByVal Value As String)
            CommonObject.Address.State = Value
        End Set
    End Property

    Public Property City() As String
        Get
            Return CommonObject.Address.City
        End Get
        Set(ByVal Value As String)
            CommonObject.Address.City = Value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return CommonObject.Address.ZipCode
        End Get
        Set(ByVal Value As String)
            CommonObject.Address.ZipCode = Value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return CommonObject.Phone
        End Get
        Set(ByVal Value As String)
            CommonObject.Phone = Value
        End Set
    End Property

    Public Property PhoneExt() As String
        Get
            Return CommonObject.PhoneExt
        End Get
        Set(ByVal Value As String)
            CommonObject.PhoneExt = Value
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return CommonObject.Fax
        End Get
        Set(ByVal Value As String)
            CommonObject.Fax = Value
        End Set
    End Property

    Public Property Mobile() As String
        Get
            Return CommonObject.Mobile
        End Get
        Set(ByVal Value As String)
            CommonObject.Mobile = Value
        End Set
    End Property

    ''' <summary>
    ''' Search input only. FindContacts hands it to AddInParameter against Contacts.Email; Insert
    ''' and Update never write it.
    ''' </summary>
    Public Property AnyOfEmails() As String()
        Get
            Return _AnyOfEmails
        End Get
        Set(ByVal value As String())
            _AnyOfEmails = value
        End Set
    End Property
    Private _AnyOfEmails As String()

    ''' <summary>
    ''' Search input only. When it is non-empty, FindContacts places this text verbatim after
    ''' "Select" in place of SQL_SELECT_FIELDS, so it must be a valid column list for the
    ''' Contacts/Contacts_Ext/Accounts join.
    ''' </summary>
    <PacketObjectProperty("", Excluded:=True)> _
    Public Property SelectFields() As String
        Get
            Return _SelectFields
        End Get
        Set(ByVal value As String)
            _SelectFields = value
        End Set
    End Property
    Private _SelectFields As String
    Public Property Email() As String
        Get
            Return CommonObject.Email
        End Get
        Set(ByVal Value As String)
            CommonObject.Email = Value
        End Set
    End Property

    Public Property Salutation() As String
        Get
            Return CommonObject.Salutation
        End Get
        Set(ByVal Value As String)
            CommonObject.Salutation = Value
        End Set
    End Property

    ''' <summary>
    ''' A null account in CContact reads as Guid.Empty. SelectByAccount treats Guid.Empty as
    ''' "contacts with no account".
    ''' </summary>
    Public Property AccountId() As Guid
        Get
            Return CommonObject.AccountId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            CommonObject.AccountId = Value
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return CommonObject.MiddleName
        End Get
        Set(ByVal value As String)
            CommonObject.MiddleName = value
        End Set
    End Property

    Public Property SuffixName() As String
        Get
            Return CommonObject.SuffixName
        End Get
        Set(ByVal value As String)
            CommonObject.SuffixName = value
        End Set
    End Property

    ''' <summary>
    ''' Null reads as Guid.Empty. FindContacts filters on it only when LeadID is empty.
    ''' </summary>
    Public Property LeadSourceID() As Guid
        Get
            Return CommonObject.LeadSourceId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            CommonObject.LeadSourceId = value
        End Set
    End Property

    ''' <summary>
    ''' Held on this class rather than CContact; Insert limits it to 64 characters.
    ''' </summary>
    Public Property LeadSourceOther() As String
        Get
            Return _LeadSourceOther
        End Get
        Set(ByVal value As String)
            _LeadSourceOther = value
        End Set
    End Property
    Private _LeadSourceOther As String
    ''' <summary>
    ''' Birthday and Anniversary are plain Date values. When never set, they hold Date's default
    ''' value, and Insert and Update send that value as is.
    ''' </summary>
    Public Property Birthday() As Date
        Get
            Return _Birthday
        End Get
        Set(ByVal value As Date)
            _Birthday = value
        End Set
    End Property
    Private _Birthday As Date
    Public Property Anniversary() As Date
        Get
            Return _Anniversary
        End Get
        Set(ByVal value As Date)
            _Anniversary = value
        End Set
    End Property
    Private _Anniversary As Date

    ''' <summary>
    ''' Defaults to 0 when never set; both Insert and Update write it unconditionally.
    ''' </summary>
    Public Property RowConventionID() As Integer
        Get
            Return _RowConventionID
        End Get
        Set(ByVal value As Integer)
            _RowConventionID = value
        End Set
    End Property
    Private _RowConventionID As Integer

    ''' <summary>
    ''' Country maps to CContact.Address.CountryCode; Insert sends it with a length of 2, while
    ''' CountryName is written only when TAccounts.SUPPORTS_COUNTRYNAME is set.
    ''' </summary>
    Public Property Country() As String
        Get
            Return CommonObject.Address.CountryCode
        End Get
        Set(ByVal value As String)
            CommonObject.Address.CountryCode = value
        End Set
    End Property

    Public Property CountryName() As String
        Get
            Return CommonObject.Address.CountryName
        End Get
        Set(ByVal value As String)
            CommonObject.Address.CountryName = value
        End Set
    End Property

    ''' <summary>
    ''' OptOutFromMassMail and IsPrimaryContact keep their values in fields declared at the end of
    ''' the class. In FindContacts, True adds a "=1" filter, while False adds no filter at all
    ''' rather than requiring 0.
    ''' </summary>
    Public Property OptOutFromMassMail() As Boolean
        Get
            Return _OptOutFromMassMail
        End Get
        Set(ByVal Value As Boolean)
            _OptOutFromMassMail = Value
        End Set
    End Property
    Public Property IsPrimaryContact() As Boolean
        Get
            Return _IsPrimaryContact
        End Get
        Set(ByVal Value As Boolean)
            _IsPrimaryContact = Value
        End Set
    End Property
    ''' <summary>
    ''' The CContact is created eagerly here; the lazy getter only matters after the setter is given
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        _commonObject = New CContact
    End Sub

    ''' <summary>
    ''' Delete the provided contact from the database
    ''' </summary>
    ''' <param name="contactId">The ID of the contact to delete</param>
    ''' <returns>Returns true if the contact was deleted</returns>
    Public Shared Function Delete(ByVal contactId As Guid, ByVal args As DeleteArgs) As Boolean
        ' CheckAllowDelete is consulted before anything touches the Contacts table. A refusal
        ' returns False with nothing deleted.
        Dim oDeleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(contactId)
        If Not oDeleteHelper.Allowed Then Return False
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            ' ExecuteNonQuery reports success through its last argument.
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [Contacts] WHERE [ContactId]=@i_ContactId", CommandType.Text, result)
        End Using
        ' Only after a successful delete is the removal registered with DataSyncHelper, and then
        ' oDeleteHelper.Commit(args) runs. A failed delete skips both and returns False.
        If result Then DataSyncHelper.RegisterDelete(GetType(TContacts), contactId)
        If result Then oDeleteHelper.Commit(args)
        Return result
    End Function

    ''' <summary>
    ''' Links a contact to a contact type in ContactContactTypes as an update-or-insert, so calling
    ''' it twice for the same pair leaves a single row.
    ''' </summary>
    Public Shared Function SetType(ByVal contactId As Guid, ByVal contactTypeId As Guid) As Boolean
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            oDatabaseHelper.AddParameter("@i_ContactTypeId", contactTypeId)


            Dim FirstDate As Date = Date.UtcNow

            oDatabaseHelper.AddParameter("@LastEdit", FirstDate)
            ' Tries to refresh the existing link first. For example, the first call for a pair
            ' updates 0 rows and inserts; a later call updates 1 row, changes only LastEditDate
            ' and keeps the original CreationDate.
            Dim affected As Integer = oDatabaseHelper.ExecuteNonQueryAffected("UPDATE [ContactContactTypes] Set LastEditDate=@LastEdit Where ContactID=@i_ContactId And ContactTypeId=@i_ContactTypeId")
            If affected = 0 Then
                ' @Creation is added only on the insert path. The command keeps the parameters
                ' already added, so the INSERT reuses @i_ContactId, @i_ContactTypeId and
                ' @LastEdit, and a new row gets equal LastEditDate and CreationDate.
                oDatabaseHelper.AddParameter("@Creation", FirstDate)
                oDatabaseHelper.ExecuteNonQuery("INSERT INTO [ContactContactTypes] ([ContactId], [ContactTypeId],[LastEditDate],[CreationDate]) VALUES (@i_ContactId, @i_ContactTypeId,@LastEdit,@Creation)", CommandType.Text, result)
            Else
                ' Reached only when the UPDATE reported a non-zero count; success then means at
                ' least one link row was refreshed.
                result = affected > 0
            End If
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Removes the link row for this contact/type pair; the returned flag is whatever
    ''' ExecuteNonQuery reports through its last argument.
    ''' </summary>
    Public Shared Function UnSetType(ByVal contactId As Guid, ByVal contactTypeId As Guid) As Boolean
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            oDatabaseHelper.AddParameter("@i_ContactTypeId", contactTypeId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [ContactContactTypes] WHERE [ContactId] = @i_ContactId AND [ContactTypeId] = @i_ContactTypeId", CommandType.Text, result)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Same update-then-insert pattern as SetType, applied to ContactContactProducts. Repeated
    ''' calls refresh LastEditDate instead of adding duplicate rows.
    ''' </summary>
    Public Shared Function SetProduct(ByVal contactId As Guid, ByVal contactProductId As Guid) As Boolean
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            oDatabaseHelper.AddParameter("@i_ContactProductId", contactProductId)


            Dim FirstDate As Date = Date.UtcNow

            oDatabaseHelper.AddParameter("@LastEdit", FirstDate)
            Dim affected As Integer = oDatabaseHelper.ExecuteNonQueryAffected("UPDATE [ContactContactProducts] Set LastEditDate=@LastEdit Where ContactID=@i_ContactId And ContactProductId=@i_ContactProductId")
            ' Zero rows updated means no link exists yet. The insert reuses the id and @LastEdit
            ' parameters already on the command and adds @Creation with the same timestamp.
            If affected = 0 Then
                oDatabaseHelper.AddParameter("@Creation", FirstDate)
                oDatabaseHelper.ExecuteNonQuery("INSERT INTO [ContactContactProducts] ([ContactId], [ContactProductId],[LastEditDate],[CreationDate]) VALUES (@i_ContactId, @i_ContactProductId,@LastEdit,@Creation)", CommandType.Text, result)
            Else
                result = affected > 0
            End If
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Mirrors UnSetType for ContactContactProducts and deletes only the row matching both ids.
    ''' </summary>
    Public Shared Function UnSetProduct(ByVal contactId As Guid, ByVal contactProductId As Guid) As Boolean
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            oDatabaseHelper.AddParameter("@i_ContactProductId", contactProductId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [ContactContactProducts] WHERE [ContactId] = @i_ContactId AND [ContactProductId] = @i_ContactProductId", CommandType.Text, result)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Held on this class; Insert and Update write it (with PrefixName) only when
    ''' DatabaseHelper.SUPPORTS_FORMID is set.
    ''' </summary>
    Public Property FormID() As Guid
        Get
            Return _FormID
        End Get
        Set(ByVal value As Guid)
            _FormID = value
        End Set
    End Property
    Private _FormID As Guid
    ''' <summary>
    ''' Written only when TLeads.Supported is set. In FindContacts a non-empty LeadID takes
    ''' precedence over LeadSourceID.
    ''' </summary>
    Public Property LeadID() As Guid
        Get
            Return CommonObject.LeadId.GetValueOrDefault
        End Get
        Set(ByVal Value As Guid)
            CommonObject.LeadId = Value
        End Set
    End Property
    Public Property PrefixName() As String
        Get
            Return CommonObject.PrefixName
        End Get
        Set(ByVal Value As String)
            CommonObject.PrefixName = Value
        End Set
    End Property


#End Region

#End Region

#Region " Data Access Methods "

    ''' <summary>
    ''' Writes a new Contacts row from the current property values, then the optional Contacts_Ext
    ''' row. On success the insert is registered for data sync.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddID("@i_Id", ContactId)
            ' The third argument on these string parameters is a length, for example 32 for
            ' FirstName, 10 for ZipCode and 2 for Country. Update binds the same values without
            ' lengths.
            oDatabaseHelper.AddParameter("@i_FirstName", FirstName, 32)
            oDatabaseHelper.AddParameter("@i_LastName", LastName, 64)
            oDatabaseHelper.AddParameter("@i_Title", Title, 64)
            oDatabaseHelper.AddParameter("@i_Address1", Address1, 64)
            oDatabaseHelper.AddParameter("@i_Address2", Address2, 64)
            oDatabaseHelper.AddParameter("@i_City", City, 64)
            oDatabaseHelper.AddParameter("@i_State", State, 32)
            oDatabaseHelper.AddParameter("@i_ZipCode", ZipCode, 10)
            oDatabaseHelper.AddParameter("@i_Phone", Phone, 32)
            oDatabaseHelper.AddParameter("@i_PhoneExt", PhoneExt, 6)
            oDatabaseHelper.AddParameter("@i_Fax", Fax, 32)
            oDatabaseHelper.AddParameter("@i_Mobile", Mobile, 32)
            oDatabaseHelper.AddParameter("@i_Email", Email, 128)
            oDatabaseHelper.AddParameter("@i_Salutation", Salutation, 100)
            ' The owner is always wrapped as a Nullable with a value. Because the getter turns
            ' null into Guid.Empty, a contact without an owner is sent as Guid.Empty.
            oDatabaseHelper.AddParameter("@i_OwnerID", New Nullable(Of Guid)(OwnerID))
            oDatabaseHelper.AddParameter("@i_MiddleName", MiddleName, 32)
            oDatabaseHelper.AddParameter("@i_SuffixName", SuffixName, 12)
            oDatabaseHelper.AddParameter("@i_LeadSourceID", New Nullable(Of Guid)(LeadSourceID))
            oDatabaseHelper.AddParameter("@i_LeadSourceOther", LeadSourceOther, 64)
            oDatabaseHelper.AddParameter("@i_Birthday", Birthday)
            oDatabaseHelper.AddParameter("@i_Anniversary", Anniversary)
            oDatabaseHelper.AddParameter("@i_RowConventionID", RowConventionID)
            oDatabaseHelper.AddParameter("@Country", Me.Country, 2)
            ' firstPart collects the optional column names and secondPart the matching parameter
            ' names. Each block must append to both in the same order so the Nth column pairs with
            ' the Nth value. With every flag on, firstPart is
            ' ",[CountryName],[IsPrimaryContact],[OptOutFromMassMail],[FormID],[PrefixName],[LeadID]".
            Dim firstPart As String = ""
            Dim secondPart As String = ""
            If TAccounts.SUPPORTS_COUNTRYNAME Then
                oDatabaseHelper.AddParameter("@CountryName", Me.CountryName)
                firstPart = ",[CountryName]"
                secondPart = ",@CountryName"
            End If
            ' SUPPORTS_OPTOUT always returns True, so this block always runs.
            If SUPPORTS_OPTOUT Then
                oDatabaseHelper.AddParameter("@OptOutFromMassMail", OptOutFromMassMail)
                oDatabaseHelper.AddParameter("@IsPrimaryContact", IsPrimaryContact)
                firstPart &= ",[IsPrimaryContact],[OptOutFromMassMail]"
                secondPart &= ",@IsPrimaryContact,@OptOutFromMassMail"
            End If
            If DatabaseHelper.SUPPORTS_FORMID Then
                oDatabaseHelper.AddParameter("@FormID", FormID)
                oDatabaseHelper.AddParameter("@PrefixName", PrefixName, 32)
                firstPart &= ",[FormID],[PrefixName]"
                secondPart &= ",@FormID,@PrefixName"
            End If
            If TLeads.Supported Then
                oDatabaseHelper.AddParameter("@LeadID", LeadID)
                firstPart &= ",[LeadID]"
                secondPart &= ",@LeadID"
            End If



            ' A single UtcNow value feeds both @LastEdit and @Creation, so a new row has identical
            ' creation and edit times.
            Dim FirstDate As Date = Date.UtcNow

            oDatabaseHelper.AddParameter("@LastEdit", FirstDate)
            oDatabaseHelper.AddParameter("@Creation", FirstDate)
            oDatabaseHelper.AddParameter("@i_AccountId", AccountId)
            Dim strSQL As String
            ' This fixed column list and the VALUES list below are positional. Adding a column
            ' means adding it in the same place in both strings.
            strSQL = "INSERT INTO [Contacts] ([ContactId],[FirstName],[LastName],[Title],[Address1],[Address2],[City],[State],[ZipCode],[Phone],[PhoneExt],[Fax],[Mobile],[Email],[AccountId],[Salutation],[LastEditDate],[CreationDate]"
            strSQL &= ",[MiddleName],[SuffixName],[OwnerID],[LeadSourceID],[LeadSourceOther],[Birthday],[Anniversary],[RowConventionID],[Country]"
            strSQL &= firstPart
            strSQL &= ") VALUES (@i_Id,@i_FirstName,@i_LastName,@i_Title,@i_Address1,@i_Address2,@i_City,@i_State,@i_ZipCode,@i_Phone,@i_PhoneExt,@i_Fax,@i_Mobile,@i_Email,@i_AccountId,@i_Salutation,@LastEdit,@Creation"
            strSQL &= ",@i_MiddleName,@i_SuffixName,@i_OwnerID,@i_LeadSourceID,@i_LeadSourceOther,@i_Birthday,@i_Anniversary,@i_RowConventionID,@Country"
            strSQL &= secondPart
            strSQL &= ")"
            ' Besides the SQL, ExecuteNonQuery receives a delegate that calls Update(parentItem)
            ' on this instance; the outcome comes back through result.
            oDatabaseHelper.ExecuteNonQuery(strSQL, Function() Update(parentItem), result)
            ' Runs inside the same command after the main INSERT, whatever the result.
            ' UpdateExtendedFields clears the command's parameters, so it must come last. In
            ' insert mode it always inserts into Contacts_Ext when SyncToOutlook has a value.
            Me.UpdateExtendedFields(oDatabaseHelper, False)
        End Using
        ' On failure, ContactId is reset to Guid.Empty so the instance does not carry an id that
        ' was never saved. On success, the new row is registered with DataSyncHelper together with
        ' parentItem.
        If (Not result) Then
            Me.ContactId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Reads one contact with the full column set from SQL_SELECT_BASE. The returned reader belongs
    ''' to the caller, and the success flag is not checked.
    ''' </summary>
    Public Shared Function SelectOne(ByVal contactId As Guid) As ExclusiveDataReader
        Dim result As Boolean = False
        Dim oReader As ExclusiveDataReader
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_ContactId", contactId)
            oReader = oDatabaseHelper.ExecuteReader(SQL_SELECT_BASE & " WHERE (Contacts.ContactId = @i_ContactId)", CommandType.Text, result)
        End Using
        Return oReader
    End Function


    ''' <summary>
    ''' Builds the query in a fixed order: the FROM clause first, then the optional id filter, then
    ''' the count, then the select list prepended, then the sort appended. This order lets the count
    ''' reuse the FROM/WHERE text alone.
    ''' </summary>
    Public Shared Function SelectAll(ids As IEnumerable(Of Guid), sortOrder As ContactSortOrder, getCount As Boolean, ByRef count As Integer, getRecords As FillRecordParameters) As ExclusiveDataReader
        Dim result As Boolean = False
        Dim oReader As ExclusiveDataReader
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim strSQL = New StringBuilder()
            ' FullRecord and ShortVersion bring their own joins. Every other mode reads the bare
            ' Contacts table, so its select list can only name Contacts columns.
            Select Case getRecords.Mode
                Case GetRecordsMode.FullRecord
                    strSQL.Append(SQL_SELECT_FROM)
                Case GetRecordsMode.ShortVersion
                    strSQL.Append(SQL_SELECT_FROM_BRIEF)
                Case Else
                    strSQL.Append("From Contacts")
            End Select
            ' Nothing means no id filter. An empty, non-null collection adds "ContactID IS NULL"
            ' instead of leaving the query unfiltered. Take(11) counts at most 11 items, so up to
            ' 10 ids become OR'ed equality tests, and 11 or more add no id condition at all.
            If Not ids Is Nothing Then
                If (Not ids.Any()) Then

                    strSQL.Append(" WHERE ContactID IS NULL")

                ElseIf (ids.Take(11).Count() < 11) Then


                    strSQL.Append(" WHERE ")
                    ' The flag turns True once the first id is written; after that, each id is
                    ' prefixed with " OR ". For ids A and B the result is " WHERE (ContactID='A')
                    ' OR (ContactID='B')".
                    Dim first As Boolean = False
                    For Each id As Guid In ids
                        If (first) Then
                            strSQL.Append(" OR (")
                        Else
                            strSQL.Append("(")
                            first = True
                        End If
                        strSQL.Append(String.Format("ContactID='{0}'", id))
                        strSQL.Append(")")
                    Next
                End If
            End If
            ' The count runs on "Select count(*) FROM … WHERE …" before the select list is
            ' inserted and before any ORDER BY is appended.
            If getCount Then
                count = oDatabaseHelper.ExecuteScalar("Select count(*) " & " " & strSQL.ToString(), result)
            End If
            Dim selectClause As String
            ' The select list must fit the FROM chosen above. ExistsWithKeyFields and the
            ' remaining modes name only Contacts columns because those modes read the bare table.
            Select Case getRecords.Mode
                Case GetRecordsMode.FullRecord
                    selectClause = SQL_SELECT_FIELDS
                Case GetRecordsMode.ShortVersion
                    selectClause = SQL_SELECT_FIELDS_BRIEF
                Case GetRecordsMode.ExistsWithKeyFields
                    selectClause = "Select ContactId,AccountId, OwnerId"
                Case Else
                    selectClause = "Select ContactId"
            End Select

            ' Inserted at position 0 because the builder already holds the FROM and WHERE text.
            strSQL.Insert(0, selectClause & " ")
            If Not (sortOrder Is Nothing) Then
                strSQL.Append(sortOrder.ToSQL())
            End If
            ' The returned reader is owned by the caller; the result flag is not inspected.
            oReader = oDatabaseHelper.ExecuteReader(strSQL.ToString(), System.Data.CommandType.Text, result)
        End Using
        Return oReader
    End Function

    ''' <summary>
    ''' Convenience form that returns full records with no name filters. The Guid converts to a
    ''' Nullable with a value, so Guid.Empty selects contacts with no account.
    ''' </summary>
    Public Shared Function SelectByAccount(ByVal accountId As Guid) As ExclusiveDataReader
        Return SelectByAccount(accountId, FillRecordParameters.Full, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Function SelectByAccountEmail(ByVal accountID As Nullable(Of Guid), email As String) As ExclusiveDataReader
        Dim result As Boolean = False
        Dim oReader As ExclusiveDataReader
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim Where As String
            If accountID.HasValue Then
                If accountID.Value = Guid.Empty Then
                    Where = "(Contacts.AccountId IS NULL)"
                Else
                    oDatabaseHelper.AddParameter("@i_AccountId", accountID.Value)
                    Where = "(Contacts.AccountId = @i_AccountId)"
                End If
            Else
                Where = ""
            End If
            If Where.Length > 0 Then
                Where &= " AND "
            End If
            Where &= " (Contacts.Email=@email)"
            ' The address is passed through DatabaseHelper.Email before binding, and the
            ' comparison is plain equality, not LIKE.
            oDatabaseHelper.AddParameter("@email", DatabaseHelper.Email(email))
            oReader = oDatabaseHelper.ExecuteReader(SQL_SELECT_BASE & " WHERE " & Where, CommandType.Text, result)
        End Using
        Return oReader
    End Function

    ''' <summary>
    ''' Same as the full overload with no explicit contact ids, so only the account and name
    ''' criteria apply.
    ''' </summary>
    Public Shared Function SelectByAccount(ByVal accountId As Nullable(Of Guid), ByVal getRecords As FillRecordParameters, ByVal firstName As String, ByVal lastName As String, ByVal middleName As String, ByVal suffixName As String) As ExclusiveDataReader
        Return SelectByAccount(accountId, Nothing, getRecords, firstName, lastName, middleName, suffixName)
    End Function
    ''' <summary>
    ''' Builds the WHERE from an account choice, optional contact ids and four name filters. At
    ''' least one criterion must result, or it throws ArgumentException.
    ''' </summary>
    Public Shared Function SelectByAccount(ByVal accountId As Nullable(Of Guid), contactIds() As Guid, ByVal getRecords As FillRecordParameters, ByVal firstName As String, ByVal lastName As String, ByVal middleName As String, ByVal suffixName As String) As ExclusiveDataReader
        Dim result As Boolean = False
        Dim oReader As ExclusiveDataReader
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim strSql As String
            Dim Where As String
            Dim Order As String
            ' Account criterion: Nothing adds nothing, Guid.Empty requires a null AccountId, and
            ' any other value requires that account.
            If accountId.HasValue Then
                If accountId.Value = Guid.Empty Then
                    Where = "(Contacts.AccountId IS NULL)"
                Else
                    oDatabaseHelper.AddParameter("@i_AccountId", accountId.Value)
                    Where = "(Contacts.AccountId = @i_AccountId)"
                End If
            Else
                Where = ""
            End If
            ' Explicit ids widen the account match rather than narrow it: the two conditions are
            ' OR'ed, and the name filters are then AND'ed onto the combined group. For example,
            ' account X plus ids {A,B} plus firstName "" gives "((Contacts.AccountId =
            ' @i_AccountId) OR (ids…)) AND Contacts.FirstName IS NULL".
            If (Not contactIds Is Nothing) AndAlso (contactIds.Any()) Then
                Dim newPart As String = ""
                DatabaseHelper.AppendWhereIDs(newPart, "Contacts.ContactId", contactIds)
                If Not String.IsNullOrEmpty(newPart) Then
                    If Where.Length > 0 Then
                        Where = "(( " & Where & ") OR (" & newPart & "))"
                    Else
                        Where = newPart
                    End If
                End If
            End If
            ' Each name filter has three cases. A non-empty string requires equality, an empty
            ' string requires the column to be NULL, and Nothing adds no condition.
            If Not String.IsNullOrEmpty(firstName) Then
                oDatabaseHelper.AddParameter("@i_FirstName", firstName)
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.FirstName=@i_FirstName"
            ElseIf Not firstName Is Nothing Then
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.FirstName IS NULL"
            End If
            If Not String.IsNullOrEmpty(lastName) Then
                oDatabaseHelper.AddParameter("@i_LastName", lastName)
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.LastName=@i_LastName"
            ElseIf Not lastName Is Nothing Then
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.LastName is null"
            End If
            If Not String.IsNullOrEmpty(middleName) Then
                oDatabaseHelper.AddParameter("@i_MiddleName", middleName)
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.MiddleName=@i_MiddleName"
            ElseIf Not middleName Is Nothing Then
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.MiddleName is null"
            End If
            If Not String.IsNullOrEmpty(suffixName) Then
                oDatabaseHelper.AddParameter("@i_SuffixName", suffixName)
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.SuffixName=@i_SuffixName"
            ElseIf Not suffixName Is Nothing Then
                If Where.Length > 0 Then
                    Where &= " AND "
                End If
                Where &= "Contacts.SuffixName is null"
            End If
            ' Reached with an empty WHERE only when accountId is Nothing, no ids are given and all
            ' four names are Nothing. This guard keeps the method from returning every contact.
            If Where.Length = 0 Then Throw New ArgumentException("No criteria specified")

            Order = ""
            ' The exists modes read the bare Contacts table without ordering. Every other mode
            ' uses the full joined column set ordered by first name.
            Select Case getRecords.Mode
                Case GetRecordsMode.ExistsOnly
                    strSql = "Select ContactId from Contacts "
                Case GetRecordsMode.ExistsWithKeyFields
                    strSql = "Select ContactId,AccountId, OwnerId from Contacts "
                Case Else
                    strSql = SQL_SELECT_BASE
                    Order = " ORDER BY Contacts.FirstName"
            End Select
            oReader = oDatabaseHelper.ExecuteReader(strSql & " WHERE " & Where & Order, CommandType.Text, result)
        End Using
        Return oReader
    End Function

    ''' <summary>
    ''' Recomputed on each access. It returns every Contacts and Contacts_Ext column plus the
    ''' account name and owner under aliases, and adds the core and branch name columns only when
    ''' TAccounts.SUPPORTS_BRANCHNAME is set.
    ''' </summary>
    Private Shared ReadOnly Property SQL_SELECT_FIELDS() As String
        Get
            Dim result As String = "SELECT Contacts.*, Contacts_Ext.*, Accounts.Name AS AccountName, Accounts.OwnerId as AccountOwnerId "
            If TAccounts.SUPPORTS_BRANCHNAME Then
                result &= ", Accounts.CoreName as AccountCoreName, Accounts.BranchName as AccountBranchName "
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Full select list followed by the standard FROM/JOIN clause; callers append " WHERE …".
    ''' </summary>
    Private Shared ReadOnly Property SQL_SELECT_BASE() As String
        Get
            Return SQL_SELECT_FIELDS & SQL_SELECT_FROM
        End Get
    End Property

    ''' <summary>
    ''' Always True, so the opt-out and primary-contact columns are always included in Insert and
    ''' Update.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_OPTOUT() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Left joins keep contacts that have no Contacts_Ext row or no account; those columns come
    ''' back as NULL.
    ''' </summary>
    Private Const SQL_SELECT_FROM As String = "FROM Contacts LEFT OUTER JOIN Contacts_Ext On Contacts.ContactID=Contacts_Ext.Ext_ContactID LEFT OUTER JOIN Accounts ON Contacts.AccountId = Accounts.AccountId "

    ''' <summary>
    ''' Fixed column list for ShortVersion. It references Accounts and Contacts_Ext, so it must be
    ''' paired with SQL_SELECT_FROM_BRIEF, which joins both.
    ''' </summary>
    Private Const SQL_SELECT_FIELDS_BRIEF As String = "SELECT Contacts.ContactId,Contacts.FirstName,Contacts.LastName,Contacts.MiddleName,Contacts.PrefixName,Contacts.SuffixName, " &
                                        "Contacts.Salutation,Contacts.Title,Contacts.Address1,Contacts.Address2,Contacts.City,Contacts.State,Contacts.ZipCode," &
                                        "Contacts.Phone,Contacts.PhoneExt,Contacts.Fax,Contacts.Mobile,Contacts.Email,Contacts.AccountID,Contacts.OwnerID, " &
                                        "Accounts.Name AS AccountName, Accounts.OwnerId as AccountOwnerId, Contacts.Country, Contacts.OptOutFromMassMail," &
                                        "Contacts.IsPrimaryContact, Contacts_Ext.SyncToOutlook "

    Private Const SQL_SELECT_FROM_BRIEF As String = "FROM Contacts LEFT OUTER JOIN Accounts ON Contacts.AccountId = Accounts.AccountId LEFT JOIN Contacts_Ext On Contacts.ContactId=Contacts_Ext.Ext_ContactID "

    ''' <summary>
    ''' Overwrites every mapped column of the row identified by ContactId with the current property
    ''' values, then updates or creates the Contacts_Ext row, and registers the change for sync on
    ''' success.
    ''' </summary>
    Public Function Update(ByVal parentItem As IContainsFields) As Boolean
        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ContactId", ContactId)
            oDatabaseHelper.AddParameter("@i_FirstName", FirstName)
            oDatabaseHelper.AddParameter("@i_LastName", LastName)
            oDatabaseHelper.AddParameter("@i_Title", Title)
            oDatabaseHelper.AddParameter("@i_Address1", Address1)
            oDatabaseHelper.AddParameter("@i_Address2", Address2)
            oDatabaseHelper.AddParameter("@i_City", City)
            oDatabaseHelper.AddParameter("@i_State", State)
            oDatabaseHelper.AddParameter("@i_ZipCode", ZipCode)
            oDatabaseHelper.AddParameter("@i_Phone", Phone)
            oDatabaseHelper.AddParameter("@i_PhoneExt", PhoneExt)
            oDatabaseHelper.AddParameter("@i_Fax", Fax)
            oDatabaseHelper.AddParameter("@i_Mobile", Mobile)
            oDatabaseHelper.AddParameter("@i_Email", Email)
            oDatabaseHelper.AddParameter("@i_AccountId", AccountId)
            oDatabaseHelper.AddParameter("@i_Salutation", Salutation)
            oDatabaseHelper.AddParameter("@i_MiddleName", MiddleName)
            oDatabaseHelper.AddParameter("@i_SuffixName", SuffixName)
            oDatabaseHelper.AddParameter("@i_OwnerID", New Nullable(Of Guid)(OwnerID))
            oDatabaseHelper.AddParameter("@i_LeadSourceID", New Nullable(Of Guid)(LeadSourceID))
            oDatabaseHelper.AddParameter("@i_LeadSourceOther", LeadSourceOther)
            oDatabaseHelper.AddParameter("@i_Birthday", Birthday)
            oDatabaseHelper.AddParameter("@i_Anniversary", Anniversary)
            oDatabaseHelper.AddParameter("@i_RowConventionID", RowConventionID)
            oDatabaseHelper.AddParameter("@Country", Me.Country)

            ' orderPart collects the optional SET items, each starting with a comma, behind the
            ' same feature flags that Insert checks.
            Dim orderPart As String = ""
            If TAccounts.SUPPORTS_COUNTRYNAME Then
                oDatabaseHelper.AddParameter("@CountryName", Me.CountryName)
                orderPart = ",[CountryName]=@CountryName"
            End If
            If SUPPORTS_OPTOUT Then
                oDatabaseHelper.AddParameter("@OptOutFromMassMail", Me.OptOutFromMassMail)
                oDatabaseHelper.AddParameter("@IsPrimaryContact", Me.IsPrimaryContact)
                orderPart &= ",[IsPrimaryContact]=@IsPrimaryContact,[OptOutFromMassMail]=@OptOutFromMassMail"
            End If
            If DatabaseHelper.SUPPORTS_FORMID Then
                oDatabaseHelper.AddParameter("@FormID", Me.FormID)
                oDatabaseHelper.AddParameter("@PrefixName", Me.PrefixName)
                orderPart &= ",[FormID]=@FormID,[PrefixName]=@PrefixName"
            End If
            If TLeads.Supported Then
                oDatabaseHelper.AddParameter("@LeadID", Me.LeadID)
                orderPart &= ",[LeadID]=@LeadID"
            End If

            ' Only LastEditDate is refreshed; CreationDate is not in the SET list and keeps its
            ' stored value.
            Dim FirstDate = Date.UtcNow

            oDatabaseHelper.AddParameter("@LastEdit", FirstDate)
            Dim strSql = "UPDATE [Contacts] SET [FirstName]=@i_FirstName,[LastName]=@i_LastName,[Title]=@i_Title,[Address1]=@i_Address1,[Address2]=@i_Address2,[City]=@i_City,[State]=@i_State,[ZipCode]=@i_ZipCode,[Phone]=@i_Phone,[PhoneExt] = @i_PhoneExt,[Fax]=@i_Fax,[Mobile]=@i_Mobile,[Email]=@i_Email,[AccountId] = @i_AccountId,[Salutation]=@i_Salutation, [LastEditDate]=@LastEdit"
            strSql &= ",[MiddleName]=@i_MiddleName,[SuffixName]=@i_SuffixName,[OwnerID]=@i_OwnerID,[LeadSourceID]=@i_LeadSourceID,[LeadSourceOther]=@i_LeadSourceOther,[Birthday]=@i_Birthday,[Anniversary]=@i_Anniversary,[RowConventionID]=@i_RowConventionID,Country=@Country" & orderPart
            ' If no row has this ContactId, nothing changes and the outcome comes back through
            ' result.
            strSql &= " WHERE [ContactId] = @i_ContactId"
            oDatabaseHelper.ExecuteNonQuery(strSql, CommandType.Text, result)
            ' Runs in update mode whatever the result, so a missing Contacts_Ext row is created.
            Me.UpdateExtendedFields(oDatabaseHelper, True)
        End Using
        ' Sync registration happens only when the UPDATE succeeded.
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    ''' <summary>
    ''' Writes the SyncToOutlook flag to Contacts_Ext on the caller's command. In update mode it
    ''' tries an UPDATE first and falls back to an INSERT when no row was changed; in insert mode it
    ''' goes straight to the INSERT.
    ''' </summary>
    Private Sub UpdateExtendedFields(ByVal oDatabaseHelper As CommandHelper, ByVal modeUpdate As Boolean)
        ' A Nothing value means "not specified", and Contacts_Ext is left untouched.
        If Not Me.SyncToOutlook Is Nothing Then
            Dim intSyncToOutlook As Integer
            If Me.SyncToOutlook Then
                intSyncToOutlook = 1
            Else
                intSyncToOutlook = 0
            End If
            ' The command still holds every parameter of the main INSERT or UPDATE, including
            ' "@i_Id" after Insert. Clearing first avoids adding a parameter name twice.
            oDatabaseHelper.ClearParameters()
            oDatabaseHelper.AddParameter("@i_Id", Me.ContactId)
            oDatabaseHelper.AddParameter("@SyncToOutlook", intSyncToOutlook)
            If modeUpdate Then
                Dim strSql = "Update Contacts_Ext Set SyncToOutlook=@SyncToOutlook where Ext_ContactID=@i_Id"
                ' One or more rows updated means the row exists and no insert is needed. Zero rows
                ' means the contact has no Contacts_Ext row yet, so control falls through to the
                ' INSERT.
                If oDatabaseHelper.ExecuteNonQueryAffected(strSql) > 0 Then
                    Exit Sub
                End If
            End If
            Dim strSql2 = "Insert into Contacts_Ext (Ext_ContactId, SyncToOutlook) Values (@i_Id,@SyncToOutlook)"
            oDatabaseHelper.ExecuteNonQuery(strSql2)
        End If
    End Sub

    ''' <summary>
    ''' Finds a contact by all fields in the contact
    ''' </summary>
    ''' <param name="searchTable">a TContacts containing information to look for</param>
    ''' <param name="accountName">Part of the name of the account to look for. Cannot be used together with accountId </param>
    ''' <returns></returns>
    Public Shared Function FindContacts(ByVal searchTable As TContacts, ByVal queryWhere As String, accountName As String, ByVal sortOrder As ContactSortOrder, ByVal getCount As Boolean, ByRef count As Integer, ByVal ids As HashSet(Of Guid), ByVal requireEmail As Boolean) As ExclusiveDataReader
        ' Without a search object, this becomes a free-text search in which accountName is the
        ' text.
        If searchTable Is Nothing Then Return FindContactsByAll(accountName, queryWhere, sortOrder, getCount, count, ids, requireEmail)
        ' queryWhere is modified below; the untouched copy is what the retry in the Catch block
        ' passes on.
        Dim originalQueryWhere As String = queryWhere
        Try
            Dim result As Boolean = False
            Dim oReader As ExclusiveDataReader
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim Where As String
                Where = ""
                ' accountName takes precedence. When it is non-empty, searchTable.AccountId is
                ' ignored.
                If Not String.IsNullOrEmpty(accountName) Then
                    oDatabaseHelper.AddLikeParameter("Accounts.Name", accountName, Where)
                ElseIf searchTable.AccountId <> Guid.Empty Then
                    oDatabaseHelper.AddParameter("@AccountID", searchTable.AccountId)
                    Where = "Contacts.AccountID=@AccountID"
                End If
                ' Each AddLikeParameter call receives the column, the value and the Where string
                ' being built, and appends that field's condition to Where.
                oDatabaseHelper.AddLikeParameter("Contacts.Title", searchTable.Title, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.FirstName", searchTable.FirstName, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.LastName", searchTable.LastName, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Phone", searchTable.Phone, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Mobile", searchTable.Mobile, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Email", searchTable.Email, Where)
                oDatabaseHelper.AddInParameter("Contacts.Email", searchTable.AnyOfEmails, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Address1", searchTable.Address1, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Address2", searchTable.Address2, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.City", searchTable.City, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.State", searchTable.State, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Country", searchTable.Country, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.ZipCode", searchTable.ZipCode, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Salutation", searchTable.Salutation, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.PhoneExt", searchTable.PhoneExt, Where)
                oDatabaseHelper.AddLikeParameter("Contacts.Fax", searchTable.Fax, Where)
                Dim joinPart As String = ""
                ' Boolean flags can only narrow the search. False means "either", never "must be
                ' 0".
                If searchTable.OptOutFromMassMail Then
                    If Where.Length > 0 Then Where &= " AND "
                    Where &= "OptOutFromMassMail=1"
                End If
                If searchTable.IsPrimaryContact Then
                    If Where.Length > 0 Then Where &= " AND "
                    Where &= "IsPrimaryContact=1"
                End If
                ' A LeadID filter excludes the lead-source filter. The lead-source case matches a
                ' contact's own LeadSourceID or, when that is NULL, its lead's LeadSourceID, which
                ' is why it adds the Leads join.
                If searchTable.LeadID <> Guid.Empty Then
                    If Where.Length > 0 Then Where &= " AND "
                    Where &= "Contacts.LeadID=@LeadID"
                    oDatabaseHelper.AddParameter("@LeadID", searchTable.LeadID)
                ElseIf searchTable.LeadSourceID <> Guid.Empty Then
                    oDatabaseHelper.AddParameter("@LeadSourceID", searchTable.LeadSourceID)
                    joinPart = " left join Leads on Contacts.LeadID=Leads.LeadID "
                    If Where.Length > 0 Then Where &= " AND "
                    Where &= "(Contacts.LeadSourceID=@LeadSourceID Or (Contacts.LeadSourceID IS NULL And Leads.LeadSourceID=@LeadSourceID))"
                End If
                ' Matches contacts owned directly by this user, plus contacts with no owner (NULL
                ' or Guid.Empty) whose account is owned by the user. This mirrors the owner
                ' fallback in SelectAllContacts.
                If searchTable.OwnerID <> Guid.Empty Then
                    oDatabaseHelper.AddParameter("@OwnerID", New Nullable(Of Guid)(searchTable.OwnerID))
                    If Not String.IsNullOrEmpty(Where) Then Where &= " AND "
                    Where &= String.Format(" (Contacts.OwnerID=@OwnerID Or ((Contacts.OwnerID IS NULL OR Contacts.OwnerID='{0}') And Accounts.OwnerID=@OwnerID))", Guid.Empty)
                End If

                ' The id list and the email requirement are added to queryWhere, not Where, so
                ' they are AND'ed in together with the caller's own extra condition.
                DatabaseHelper.AppendWhereIDs(queryWhere, "Contacts.ContactID", ids)

                If requireEmail Then
                    DatabaseHelper.AddWhereAnd(queryWhere, "Contacts.Email<>'' and not Contacts.Email is null")
                End If

                If Not String.IsNullOrEmpty(queryWhere) Then
                    If Not String.IsNullOrEmpty(Where) Then Where &= " AND "
                    Where &= queryWhere
                End If


                ' No filters at all gives no WHERE, and every contact is returned.
                If Not String.IsNullOrEmpty(Where) Then Where = " WHERE " & Where

                Dim strSql = SQL_SELECT_FROM & joinPart & Where
                If getCount Then
                    ' The count uses the FROM, joins and WHERE only, before the column list and
                    ' ORDER BY are added.
                    count = oDatabaseHelper.ExecuteScalar("Select Count(*) " & strSql, result)
                End If
                ' A caller-supplied SelectFields replaces the standard column list, so readers of
                ' the result see only those columns.
                If String.IsNullOrEmpty(searchTable.SelectFields) Then
                    strSql = SQL_SELECT_FIELDS & strSql
                Else
                    strSql = "Select " & searchTable.SelectFields & " " & strSql
                End If

                If Not (sortOrder Is Nothing) Then
                    strSql &= sortOrder.ToSQL()
                End If
                oReader = oDatabaseHelper.ExecuteReader(strSql, CommandType.Text, result)
            End Using
            Return oReader
        Catch eAccess As System.AccessViolationException
            ' On AccessViolationException with an id filter present, the search runs once more
            ' with ids set to Nothing and the saved original queryWhere, so the id clause is not
            ' appended twice. Without ids the exception is rethrown.
            If ids Is Nothing Then
                Throw
            Else
                Return FindContacts(searchTable, originalQueryWhere, accountName, sortOrder, getCount, count, Nothing, requireEmail)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Example: ("C", "Owner", "Owner") gives "[C].FirstName + ' ' + [C].LastName As [Owner],
    ''' [C].FirstName As [OwnerFirstName], [C].LastName As [OwnerLastName]". Names are bracketed
    ''' without escaping.
    ''' </summary>
    Public Shared Function GetSqlForFullName(ByVal tableAlias As String, fieldAlias As String, fieldPrefix As String) As String
        Return String.Format("[{0}].FirstName + ' ' + [{0}].LastName As [{1}], [{0}].FirstName As [{2}FirstName], [{0}].LastName As [{2}LastName]", tableAlias, fieldAlias, fieldPrefix)
    End Function
    ''' <summary>
    ''' Bare full-name expression with no alias, used inside the LIKE tests of FindContactsByAll.
    ''' </summary>
    Public Shared Function GetSqlForFullName(ByVal tableAlias As String) As String
        Return String.Format("[{0}].FirstName + ' ' + [{0}].LastName", tableAlias)
    End Function
    ''' <summary>
    ''' Free-text search: every space-separated word must appear in at least one of the full name,
    ''' first name, last name, phone, mobile, email or account name. The caller's queryWhere, the id
    ''' list and the email requirement are AND'ed on.
    ''' </summary>
    Public Shared Function FindContactsByAll(ByVal text As String, ByVal queryWhere As String, ByVal sortOrder As ContactSortOrder, ByVal getCount As Boolean, ByRef count As Integer, ByVal ids As HashSet(Of Guid), ByVal requireEmail As Boolean) As ExclusiveDataReader
        Dim originalQueryWhere As String = queryWhere
        Try
            Dim result As Boolean = False
            Dim oReader As ExclusiveDataReader
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                If Not text Is Nothing AndAlso text.Trim.Length > 0 Then
                    ' For "Ann Lee", @i_Text0 = "%Ann%" and @i_Text1 = "%Lee%". A contact matches
                    ' when each word is found in some field, for example first name Ann and
                    ' account name Leeway.
                    Dim words As String() = text.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim Where As New StringBuilder
                    For i = 0 To words.Length - 1
                        Dim name As String = "@i_Text" & i.ToString
                        oDatabaseHelper.AddParameter(name, "%" & words(i) & "%")
                        If Where.Length > 0 Then Where.Append(" AND ")
                        Where.Append("("c)
                        Where.AppendFormat("((" & GetSqlForFullName("Contacts") & " LIKE {0} ) OR " _
                                            & " (Contacts.FirstName LIKE {0}) OR" _
                                            & " (Contacts.LastName LIKE {0}) OR" _
                                            & "(Contacts.Phone LIKE {0}) OR" _
                                            & " (Contacts.Mobile LIKE {0}) OR" _
                                            & " (Contacts.Email LIKE {0}) OR" _
                                            & " (Accounts.Name LIKE {0})) ", name)
                        Where.Append(")"c)
                    Next
                    ' The caller's queryWhere is appended directly after the word conditions with
                    ' no separator, so on this path it has to start with its own " AND ".
                    Where.Append(queryWhere)
                    queryWhere = Where.ToString()
                Else
                    ' Without search text, a leading "and " is removed so the caller's condition
                    ' can follow WHERE on its own. For example, "and Contacts.City = @c" becomes
                    ' "Contacts.City = @c".
                    If Not String.IsNullOrEmpty(queryWhere) Then
                        queryWhere = queryWhere.Trim
                        If (queryWhere.StartsWith("and ", StringComparison.CurrentCultureIgnoreCase)) Then
                            queryWhere = queryWhere.Substring(4)
                        End If
                    End If
                End If

                ' These helpers add to queryWhere, and the result is prefixed with " WHERE " only
                ' when something was added.
                DatabaseHelper.AppendWhereIDs(queryWhere, "Contacts.ContactID", ids)
                If requireEmail Then
                    DatabaseHelper.AddWhereAnd(queryWhere, "Not Contacts.Email is null and Contacts.Email<>''")
                End If

                If Not String.IsNullOrEmpty(queryWhere) Then
                    queryWhere = " WHERE " + queryWhere
                End If

                Dim strSql = SQL_SELECT_FROM & queryWhere
                ' Counts over the same FROM and WHERE before the column list and sort order are
                ' attached.
                If getCount Then
                    count = oDatabaseHelper.ExecuteScalar("select count(*) " & strSql, result)
                End If
                strSql = SQL_SELECT_FIELDS & strSql

                If Not (sortOrder Is Nothing) Then
                    strSql &= sortOrder.ToSQL()
                End If

                oReader = oDatabaseHelper.ExecuteReader(strSql, CommandType.Text, result)
            End Using
            Return oReader
        Catch eAccess As System.AccessViolationException
            ' On AccessViolationException, retries once without the id filter using the original
            ' text and queryWhere; without ids the exception is rethrown.
            If ids Is Nothing Then
                Throw
            Else
                Return FindContactsByAll(text, originalQueryWhere, sortOrder, getCount, count, Nothing, requireEmail)
            End If
        End Try
    End Function
#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Backing fields for OptOutFromMassMail and IsPrimaryContact. They are not part of CContact,
    ''' so replacing CommonObject does not reset them.
    ''' </summary>
    Private _OptOutFromMassMail As Boolean, _IsPrimaryContact As Boolean
#End Region

    ''' <summary>
    ''' Satisfies IHasId privately. Code using the interface sees the same value as ContactId.
    ''' </summary>
    Private ReadOnly Property ID() As Guid Implements IHasId.Id
        Get
            Return ContactId
        End Get
    End Property
End Class
