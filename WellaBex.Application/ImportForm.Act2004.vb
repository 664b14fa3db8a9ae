' Reads contacts and note history from an ACT! database through late-bound COM automation and
' copies them into in-memory DataTables for the import form. Each reader creates the
' "actole.database" object, opens the folder path typed into txtActDbFolderName, walks a record
' set from MoveFirst until IsEOF, and adds one row per record. It then closes the database and
' passes the COM objects to NAR. Note rows keep a contact id in ContactId alongside their own Id,
' and contact rows keep the value read with CF_UniqueID in Id. A Nothing result means ACT! could
' not be created or, for notes, that the database did not open.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX

Imports WellaBex.Integration.OutlookSync
Imports System.Data.SqlClient
Imports WellaBex.CommonData.Objects
Imports WellaBex.CommonData.MetaData
Partial Class ImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one contact table whose columns are all untyped strings. Rows.Add below fills them by
    ''' position, so the order of these Columns.Add calls is the contract for every row.
    ''' </summary>
    Private Function GetAct2004Table(ByVal tableName As String) As DataTable
        Dim result As New DataTable
        result.Columns.Add("Company")
        result.Columns.Add("Url")
        result.Columns.Add("Address1")
        result.Columns.Add("Address2")
        result.Columns.Add("Address3")
        result.Columns.Add("City")
        result.Columns.Add("State")
        result.Columns.Add("Country")
        result.Columns.Add("Zip")
        result.Columns.Add("Phone")
        result.Columns.Add("Phone Ext")
        result.Columns.Add("Fax")
        result.Columns.Add("Home Phone")
        result.Columns.Add("Mobile Phone")
        result.Columns.Add("E-mail")
        result.Columns.Add("Title")
        result.Columns.Add("First Name")
        result.Columns.Add("Last Name")
        result.Columns.Add("Department")
        result.Columns.Add("USER1")
        result.Columns.Add("USER2")
        result.Columns.Add("USER3")
        result.Columns.Add("USER4")
        result.Columns.Add("USER5")
        result.Columns.Add("USER6")
        result.Columns.Add("USER7")
        result.Columns.Add("USER8")
        result.Columns.Add("USER9")
        result.Columns.Add("USER10")
        result.Columns.Add("USER11")
        result.Columns.Add("USER12")
        result.Columns.Add("USER13")
        result.Columns.Add("USER14")
        result.Columns.Add("USER15")
        ' Id is the last column and takes the last argument of Rows.Add.
        result.Columns.Add("Id")

        Dim act As Object = Nothing

        Try
            ' CreateObject binds to the COM ProgID at runtime. If it throws, act stays Nothing and
            ' the user gets a message.
            act = CreateObject("actole.database")
        Catch ex As Exception
            WellaBexApp.Show("ACT! application don't installed on this computer", WellaBexApp.MessageCaption)
        End Try
        ' Callers get Nothing rather than an empty table when ACT! cannot be created, so they must
        ' test for it before use.
        If act Is Nothing Then : Return Nothing : End If

        ' Members called on an Object variable are resolved at runtime, so misspelled members fail
        ' only when this line runs.
        act.Open(txtActDbFolderName.Text)
        WellaBexApp.Show(act.IsOpen.ToString)
        ' When the database does not open, the user is told and execution falls through to Close.
        ' The caller then receives a table that has all its columns and no rows.
        If act.IsOpen Then
            Dim contact As Object = act.Contact
            ' Positions the cursor on the first record. The loop depends on MoveNext at its end to
            ' reach IsEOF, and skipping that call would loop forever on one record.
            contact.MoveFirst()

            While Not contact.IsEOF()
                'Access the data values of the fields
                Dim company As String = contact.Data(ActContactFields.CF_Company)
                Dim web As String = contact.Data(ActContactFields.CF_URL)
                Dim street1 As String = contact.Data(ActContactFields.CF_Address1)
                Dim street2 As String = contact.Data(ActContactFields.CF_Address2)
                Dim street3 As String = contact.Data(ActContactFields.CF_Address3)
                Dim city As String = contact.Data(ActContactFields.CF_City)
                Dim state As String = contact.Data(ActContactFields.CF_State)
                Dim zip As String = contact.Data(ActContactFields.CF_Zip)
                Dim country As String = contact.Data(ActContactFields.CF_Country)
                Dim phone As String = contact.Data(ActContactFields.CF_Phone)
                Dim extPhone As String = contact.Data(ActContactFields.CF_Ext)
                Dim fax As String = contact.Data(ActContactFields.CF_Fax)
                Dim homePhone As String = contact.Data(ActContactFields.CF_HomePhone)
                Dim mobilePhone As String = contact.Data(ActContactFields.CF_MobilePhone)
                Dim email As String = contact.Data(ActContactFields.CVF_EmailAddress)
                Dim title As String = contact.Data(ActContactFields.CF_Title)
                Dim firstName As String = contact.Data(ActContactFields.CF_FirstName)
                Dim lastName As String = contact.Data(ActContactFields.CF_LastName)
                Dim department As String = contact.Data(ActContactFields.CF_Department)
                Dim user1 As String = contact.Data(ActContactFields.CF_User1)
                Dim user2 As String = contact.Data(ActContactFields.CF_User2)
                Dim user3 As String = contact.Data(ActContactFields.CF_User3)
                Dim user4 As String = contact.Data(ActContactFields.CF_User4)
                Dim user5 As String = contact.Data(ActContactFields.CF_User5)
                Dim user6 As String = contact.Data(ActContactFields.CF_User6)
                Dim user7 As String = contact.Data(ActContactFields.CF_User7)
                Dim user8 As String = contact.Data(ActContactFields.CF_User8)
                Dim user9 As String = contact.Data(ActContactFields.CF_User9)
                Dim user10 As String = contact.Data(ActContactFields.CF_User10)
                Dim user11 As String = contact.Data(ActContactFields.CF_User11)
                Dim user12 As String = contact.Data(ActContactFields.CF_User12)
                Dim user13 As String = contact.Data(ActContactFields.CF_User13)
                Dim user14 As String = contact.Data(ActContactFields.CF_User14)
                Dim user15 As String = contact.Data(ActContactFields.CF_User15)
                Dim id As String = contact.Data(ActContactFields.CF_UniqueID)

                ' Arguments follow the column order, not the order the locals were read. Zip is
                ' read before country, but country is passed first to match the Country then Zip
                ' columns.
                result.Rows.Add(company, web, street1, street2, street3, city, state, country, zip, phone, extPhone, fax, homePhone, mobilePhone, email, _
                                title, firstName, lastName, department, user1, user2, user3, user4, user5, user6, user7, user8, user9, user10, user11, _
                                user12, user13, user14, user15, _
                                id)


                contact.MoveNext()
            End While
            ' The contact record set is handed to NAR while the database is still open, before
            ' Close runs.
            NAR(contact)
        Else
            WellaBexApp.Show(String.Format("Cannot open ACT! Database.{0}Try open this database in ACT!", Environment.NewLine), WellaBexApp.MessageCaption)

        End If

        ' Close and NAR run in both the open and not-open branches.
        act.Close()
        NAR(act)

        Return result
    End Function

    ''' <summary>
    ''' Builds the notes table with one row per note-history record. Unlike the contact reader, it
    ''' returns Nothing both when ACT! cannot be created and when the database fails to open.
    ''' </summary>
    Private Function GetActNotes() As DataTable
        Dim result As New DataTable("Notes")
        result.Columns.Add("NoteRegarding")
        ' Typed column: the date is passed to Rows.Add as a DateTime.
        result.Columns.Add("NoteDate", GetType(DateTime))
        result.Columns.Add("ContactId")
        result.Columns.Add("Id")

        Dim act As Object = Nothing

        Try
            act = CreateObject("actole.database")
        Catch
        End Try
        ' Failure to create ACT! is swallowed silently here, with no message shown to the user.
        If act Is Nothing Then : Return Nothing : End If

        act.Open(txtActDbFolderName.Text)
        If act.IsOpen Then
            Dim activityTable As Object = act.NoteHistory

            activityTable.MoveFirst()
            While Not activityTable.IsEOF()
                'Access the data values of the fields
                Dim noteRegarding As String = activityTable.Data(ActNoteHistory.NHF_Text)
                ' The raw user-time value goes through GetActDate so that a DateTime fits the
                ' typed NoteDate column.
                Dim noteDate As DateTime = GetActDate(activityTable.Data(ActNoteHistory.NHF_UserTime))
                Dim contactId As String = activityTable.Data(ActNoteHistory.NHF_ContactId)
                Dim id As String = activityTable.Data(ActNoteHistory.NHF_UniqueID)
                result.Rows.Add(noteRegarding, noteDate, contactId, id)

                activityTable.MoveNext()
            End While
            NAR(activityTable)
        Else
            ' Closes and releases the database before returning Nothing, so the early exit does
            ' not leave it open.
            act.Close()
            NAR(act)
            Return Nothing
        End If

        ' Only reached after a full pass over the note history. The filled table is returned after
        ' the database is closed.
        act.Close()
        NAR(act)
        Return result
    End Function
End Class
