Imports System.Runtime.InteropServices
Imports WellaBex.WinControls
Imports WellaBex.BusinessLayer

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

#Region "BACKGROUND WORKS"

#Region "ACCOUNTS"

    Private Function OutlookAccountsDoWork(ByVal table As DataTable) As Boolean

        Dim o_OutlookApp As Object = Nothing, o_OutlookOns As Object = Nothing, o_Items As Object = Nothing, accountObj As Object = Nothing
        Try
            bgAccountsWorker.ReportProgress(50000)

            'Create an instance of Outlook and get a reference to the MAPI (Messaging API) layer.
            Dim appTypeName = "Outlook.Application"
            Dim t = Type.GetTypeFromProgID(appTypeName)
            If t Is Nothing Then Throw New Exception("Outlook application not found.")

            o_OutlookApp = Activator.CreateInstance(t)
            o_OutlookOns = o_OutlookApp.GetNamespace("MAPI")
            o_OutlookOns.Logon()
            bgAccountsWorker.ReportProgress(100000)

            If bgAccountsWorker.CancellationPending Then
                NAR(o_OutlookOns)
                NAR(o_OutlookApp)
                Return True
            End If

            'http://msdn.microsoft.com/en-us/library/ff861659.aspx
            Dim o_fldContacts = o_OutlookOns.GetDefaultFolder(10)      '10=olFolderContacts
            o_Items = o_fldContacts.Items

            Marshal.ReleaseComObject(o_fldContacts)

            Dim progressStep As Double = 100000
            Dim x As Double = 900000 / o_Items.Count()
            Dim accounts As New List(Of Account)
            For Each accountObj In o_Items
                If accountObj.Class = 40 Then ' Selected item = Contact Item ' olContactItem=40

                    If bgAccountsWorker.CancellationPending Then
                        NAR(accountObj)
                        NAR(o_Items)
                        NAR(o_OutlookOns)
                        NAR(o_OutlookApp)
                        Return True
                    End If

                    Dim dr = table.NewRow
                    For i = 0 To table.Columns.Count - 1
                        Dim valObj = gridAccountMapping.GetRows()(i).Cells(1).Value
                        Dim propertyMapping As String = IIf(TypeOf valObj Is String, valObj, "")

                        dr(i) = GetContactProperty(accountObj, propertyMapping).Trim
                    Next

                    Dim exist = False
                    For Each row As DataRow In table.Rows
                        If String.Compare(row(0).ToString, dr(0).ToString, True) = 0 Then
                            exist = True
                            Exit For
                        End If
                    Next
                    If Not exist Then table.Rows.Add(dr)

                    If bgAccountsWorker.CancellationPending Then
                        NAR(accountObj)
                        NAR(o_Items)
                        NAR(o_OutlookOns)
                        NAR(o_OutlookApp)
                        Return True
                    End If

                    progressStep += x
                    If progressStep <= 1000000 Then
                        bgAccountsWorker.ReportProgress(CInt(progressStep))
                    End If

                End If

                NAR(accountObj)
                accountObj = Nothing

            Next

            bgAccountsWorker.ReportProgress(1000000)

            NAR(o_Items)

            NAR(o_OutlookOns)
            NAR(o_OutlookApp)
            Return False
        Catch ex As Exception
            If accountObj IsNot Nothing Then NAR(accountObj)
            If o_Items IsNot Nothing Then NAR(o_Items)
            If o_OutlookOns IsNot Nothing Then NAR(o_OutlookOns)
            If o_OutlookApp IsNot Nothing Then NAR(o_OutlookApp)
            WellaBexApp.ShowEx(ex)
            Return True
        End Try

    End Function

    Private Function GetContactProperty(ByVal outlookItem As Object, ByVal mappingName As String) As String

        Dim propertyValue As String = String.Empty

        Try

            Select Case mappingName
                'Personals
                Case "FirstName"
                    propertyValue = outlookItem.FirstName  'String - First name of a contact.

                Case "LastName"
                    propertyValue = outlookItem.LastName    'String - Last name of a contact.

                Case "AssistantName"
                    propertyValue = outlookItem.AssistantName    'String - Assistant name of a contact.

                Case "AssistantTelephoneNumber"
                    propertyValue = outlookItem.AssistantTelephoneNumber    'String - Telephone number of a contact assistant.

                Case "Email1Address"
                    propertyValue = outlookItem.Email1Address  'String - First e-mail address of a contact.

                Case "Email2Address"
                    propertyValue = outlookItem.Email2Address  'String - Second e-mail address of a contact.

                Case "Email3Address"
                    propertyValue = outlookItem.Email3Address  'String - Third e-mail address of a contact.

                    'Business Contact
                Case "BusinessTelephoneNumber"
                    propertyValue = outlookItem.BusinessTelephoneNumber  'String - Business telephone number of a contact.

                Case "BusinessFaxNumber"
                    propertyValue = outlookItem.BusinessFaxNumber  'String - Business fax number of a contact.

                Case "Business2TelephoneNumber"
                    propertyValue = outlookItem.Business2TelephoneNumber  'String - Second business telephone number of a contact.

                Case "BusinessAddressCity"
                    propertyValue = outlookItem.BusinessAddressCity  'String - City of a contact's business address.

                Case "BusinessAddressCountry"
                    propertyValue = outlookItem.BusinessAddressCountry  'String - Country of the contact's business address.

                Case "BusinessAddressPostalCode"
                    propertyValue = outlookItem.BusinessAddressPostalCode  'String - Postal zip code of a contact's business address.

                Case "BusinessAddressPostalOfficeBox"
                    propertyValue = outlookItem.BusinessAddressPostalOfficeBox    'String - Post office box number of a contact's business correspondence address.

                Case "BusinessAddressState"
                    propertyValue = outlookItem.BusinessAddressState  'String - State or province of a contact's business address.

                Case "BusinessAddressStreet"
                    propertyValue = outlookItem.BusinessAddressStreet  'String - Street address of a contact's business address.

                    'Home
                Case "HomeTelephoneNumber"
                    propertyValue = outlookItem.HomeTelephoneNumber  'String - Home telephone number of a contact.

                Case "HomeFaxNumber"
                    propertyValue = outlookItem.HomeFaxNumber  'String - Home fax number of a contact.

                Case "Home2TelephoneNumber"
                    propertyValue = outlookItem.Home2TelephoneNumber  'String - Second home telephone number of a contact.

                Case "HomeAddressCity"
                    propertyValue = outlookItem.HomeAddressCity  'String - City of the contact's home address. 

                Case "HomeAddressCountry"
                    propertyValue = outlookItem.HomeAddressCountry  'String - Country of a contact's home address.

                Case "HomeAddressPostalCode"
                    propertyValue = outlookItem.HomeAddressPostalCode  'String - Postal zip code of the contact's home address.

                Case "HomeAddressPostalOfficeBox"
                    propertyValue = outlookItem.HomeAddressPostalOfficeBox  'String - Post office box number of a contact's home address.

                Case "HomeAddressState"
                    propertyValue = outlookItem.HomeAddressState  'String - State or province of the contact's home address.

                Case "HomeAddressStreet"
                    propertyValue = outlookItem.HomeAddressStreet  'String - Street address of the contact's home address.

                    'Mailing Address
                Case "MailingAddressCity"
                    propertyValue = outlookItem.MailingAddressCity  'String 

                Case "MailingAddressCountry"
                    propertyValue = outlookItem.MailingAddressCountry  'String

                Case "MailingAddressPostalCode"
                    propertyValue = outlookItem.MailingAddressPostalCode  'String

                Case "MailingAddressPostalOfficeBox"
                    propertyValue = outlookItem.MailingAddressPostalOfficeBox  'String

                Case "MailingAddressState"
                    propertyValue = outlookItem.MailingAddressState  'String

                Case "MailingAddressStreet"
                    propertyValue = outlookItem.MailingAddressStreet  'String


                    'Other Address
                Case "OtherAddressCity"
                    propertyValue = outlookItem.OtherAddressCity  'String - City of the contact's other address.

                Case "OtherAddressCountry"
                    propertyValue = outlookItem.OtherAddressCountry  'String - Country of a contact's other address.

                Case "OtherAddressPostalCode"
                    propertyValue = outlookItem.OtherAddressPostalCode  'String - Postal zip code of the contact's other address.

                Case "OtherAddressPostalOfficeBox"
                    propertyValue = outlookItem.OtherAddressPostalOfficeBox  'String - Post office box number of a contact's other address.

                Case "OtherAddressState"
                    propertyValue = outlookItem.OtherAddressState  'String - State or province of the contact's other address.

                Case "OtherAddressStreet"
                    propertyValue = outlookItem.OtherAddressStreet  'String - Street address of the contact's other address.

                Case "OfficeLocation"
                    propertyValue = outlookItem.OfficeLocation    'String - Location of a contact's office.

                Case "CompanyName"
                    propertyValue = outlookItem.CompanyName  'String - Company name of a contact.

                Case "CompanyNetworkName"
                    propertyValue = outlookItem.CompanyNetworkName    'String - Company network name.

                Case "WebPage"
                    propertyValue = outlookItem.WebPage  'String - Web page address.

                Case "CompanyMainTelephoneNumber"
                    propertyValue = outlookItem.CompanyMainTelephoneNumber  'String - Company's main telephone number of a contact.

                Case "MobileTelephoneNumber"
                    propertyValue = outlookItem.MobileTelephoneNumber    'String - Telephone number of a contact's mobile telephone.

                Case "JobTitle"
                    propertyValue = outlookItem.JobTitle  'String - Job title of a contact.

            End Select

        Catch
        End Try
        Return propertyValue

    End Function

#End Region

#End Region

End Class
