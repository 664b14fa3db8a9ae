Imports System.IO
Imports System.Text
Imports WellaBex.BusinessLayer

Namespace Global.WellaBex.LegacyCOM

    ''' <summary>
    ''' Mail merge and label printing in Microsoft Word (driven through late-bound automation, as
    ''' the Word object model is not referenced). The contacts (and the tasks they were picked from)
    ''' are written to a comma-separated data file in the temp folder, one row per contact, with a
    ''' header row of field names; the Word template is opened or created with that file as its
    ''' merge data source.
    ''' </summary>
    Public Class MailMerge

        Private Const wdFormLetters As Integer = 0
        Private Const wdMailingLabels As Integer = 1
        Private Const wdSendToNewDocument As Integer = 0

        Private Shared ReadOnly ContactFields As String() = {
            "Salutation", "FirstName", "MiddleName", "LastName", "FullName", "Title", "AccountName",
            "Email", "Phone", "PhoneExt", "Mobile", "Fax"}
        Private Shared ReadOnly AddressFields As String() = {"Address1", "Address2", "City", "State", "Zip", "Country"}
        Private Shared ReadOnly TaskFields As String() = {"Regarding", "Notes", "StartDate", "EndDate"}

        Private _tasks As List(Of ITaskData)
        Private _contacts As List(Of IContactInfo)
        Private _extFields As List(Of ILegacyFieldInfo)

        ''' <summary>The folder the mail merge and label templates are kept in.</summary>
        Public Shared ReadOnly Property TemplateFolder() As String
            Get
                Return WellaBex.Application.WellaBexApp.GetMergeTemplatesFolder()
            End Get
        End Property

        ''' <summary>
        ''' The rows to merge: one per contact. When tasks are given, each contact's row also holds
        ''' the first given task of that contact. extFields are the custom contact fields to add.
        ''' </summary>
        Public Sub Init(ByVal tasks As IEnumerable(Of ITaskData), ByVal contacts As IEnumerable(Of IContactInfo), ByVal extFields As IEnumerable(Of ILegacyFieldInfo))
            _tasks = If(tasks Is Nothing, New List(Of ITaskData), tasks.ToList())
            _contacts = If(contacts Is Nothing, New List(Of IContactInfo), contacts.ToList())
            _extFields = If(extFields Is Nothing, New List(Of ILegacyFieldInfo), extFields.ToList())
        End Sub

        ''' <summary>Creates the template at args.FileName, bound to the data, and opens it in Word.</summary>
        Public Sub CreateAndOpenNewMailMergeTemplate(ByVal args As MailMergeArguments)
            Dim dataFile As String = WriteDataFile(args)
            Dim word As Object = CreateObject("Word.Application")
            Dim doc As Object = word.Documents.Add()
            doc.MailMerge.MainDocumentType = wdFormLetters
            doc.MailMerge.OpenDataSource(Name:=dataFile)
            Dim fileName As String = ResolveTemplate(args.FileName)
            Directory.CreateDirectory(Path.GetDirectoryName(fileName))
            doc.SaveAs(fileName)
            word.Visible = True
            doc.Activate()
        End Sub

        ''' <summary>Opens the template at args.FileName in Word with the data as its source.</summary>
        Public Sub OpenMailMergeTemplate(ByVal args As MailMergeArguments)
            Dim fileName As String = ResolveTemplate(args.FileName)
            If Not File.Exists(fileName) Then
                Throw New FileNotFoundException("The mail merge template does not exist.", fileName)
            End If
            Dim dataFile As String = WriteDataFile(args)
            Dim word As Object = CreateObject("Word.Application")
            Dim doc As Object = word.Documents.Open(fileName)
            doc.MailMerge.OpenDataSource(Name:=dataFile)
            word.Visible = True
            doc.Activate()
        End Sub

        ''' <summary>
        ''' Merges the contacts' addresses into labels: into the chosen label template, or without
        ''' one into a new mailing-label document, and shows the merged labels in Word.
        ''' </summary>
        Public Sub PrintLabels(ByVal contacts As IEnumerable(Of IContactInfo), ByVal args As MailMergeArguments)
            Init(Nothing, contacts, Nothing)
            Dim dataFile As String = WriteDataFile(args)
            Dim word As Object = CreateObject("Word.Application")
            Dim doc As Object
            If String.IsNullOrEmpty(args.FileName) Then
                doc = word.Documents.Add()
                doc.MailMerge.MainDocumentType = wdMailingLabels
            Else
                Dim fileName As String = ResolveTemplate(args.FileName)
                If Not File.Exists(fileName) Then
                    Throw New FileNotFoundException("The label template does not exist.", fileName)
                End If
                doc = word.Documents.Open(fileName)
            End If
            doc.MailMerge.OpenDataSource(Name:=dataFile)
            doc.MailMerge.Destination = wdSendToNewDocument
            doc.MailMerge.Execute(False)
            word.Visible = True
        End Sub

        Private Shared Function ResolveTemplate(ByVal fileName As String) As String
            If String.IsNullOrEmpty(fileName) Then
                Throw New ArgumentException("No template file was given.")
            End If
            If Path.IsPathRooted(fileName) Then
                Return fileName
            End If
            Return Path.Combine(TemplateFolder, fileName)
        End Function

#Region "Data file"

        Private Function WriteDataFile(ByVal args As MailMergeArguments) As String
            Dim header As New List(Of String)(ContactFields)
            header.AddRange(AddressFields)
            If _tasks.Count > 0 Then header.AddRange(TaskFields)
            header.AddRange(From f In _extFields Select f.Name)

            Dim text As New StringBuilder()
            text.AppendLine(String.Join(",", header.Select(AddressOf Quote)))
            For Each contact As IContactInfo In _contacts
                Dim values As New List(Of String)
                For Each name As String In ContactFields
                    values.Add(ReadValue(contact, name))
                Next
                Dim address As ContactAddress = GetAddress(contact, args.AddressTypeID)
                values.Add(address.Address1)
                values.Add(address.Address2)
                values.Add(address.City)
                values.Add(address.State)
                values.Add(address.Zip)
                values.Add(If(String.IsNullOrEmpty(address.CountryName), address.Country, address.CountryName))
                If _tasks.Count > 0 Then
                    Dim task As ITaskData = _tasks.FirstOrDefault(Function(t) t.ContactId = contact.Id)
                    If task Is Nothing Then
                        values.AddRange({"", "", "", ""})
                    Else
                        values.Add(task.Name)
                        values.Add(task.Notes)
                        values.Add(task.StartDate.ToString())
                        values.Add(task.EndDate.ToString())
                    End If
                End If
                For Each field As ILegacyFieldInfo In _extFields
                    values.Add(ReadCustomValue(contact, field.Name))
                Next
                text.AppendLine(String.Join(",", values.Select(AddressOf Quote)))
            Next

            Dim folder As String = Path.Combine(Path.GetTempPath(), "WellaBex")
            Directory.CreateDirectory(folder)
            Dim dataFile As String = Path.Combine(folder, "MailMergeData.csv")
            File.WriteAllText(dataFile, text.ToString(), Encoding.UTF8)
            Return dataFile
        End Function

        Private Shared Function Quote(ByVal value As String) As String
            Return """" & If(value, "").Replace("""", """""") & """"
        End Function

        ''' <summary>A property of the contact by name; empty when it has none.</summary>
        Private Shared Function ReadValue(ByVal contact As Object, ByVal name As String) As String
            Try
                Dim value As Object = CallByName(contact, name, CallType.Get)
                Return If(value Is Nothing, "", value.ToString())
            Catch ex As MissingMemberException
                Return ""
            End Try
        End Function

        ''' <summary>The value of the contact's custom field of that name; empty when it has none.</summary>
        Private Shared Function ReadCustomValue(ByVal contact As Object, ByVal fieldName As String) As String
            Try
                For Each detail As Object In CType(CallByName(contact, "DetailDatas", CallType.Get), IEnumerable)
                    If String.Equals(CStr(detail.FieldName), fieldName, StringComparison.OrdinalIgnoreCase) Then
                        Return If(detail.FieldValue Is Nothing, "", detail.FieldValue.ToString())
                    End If
                Next
            Catch ex As MissingMemberException
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' The contact's address of the given address type when it has one, else its default address.
        ''' </summary>
        Private Shared Function GetAddress(ByVal contact As IContactInfo, ByVal addressTypeId As Guid) As ContactAddress
            If addressTypeId <> Guid.Empty Then
                Try
                    For Each coord As Object In CType(CallByName(contact, "Coords", CallType.Get), IEnumerable)
                        If CType(coord.CoordTypeID, Guid) = addressTypeId Then
                            Return CType(coord.DefaultAddress, ContactAddress)
                        End If
                    Next
                Catch ex As MissingMemberException
                End Try
            End If
            Return contact.DefaultAddress
        End Function

#End Region

    End Class

End Namespace
