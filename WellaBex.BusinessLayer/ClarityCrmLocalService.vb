' Exposes a WCF service that matches email addresses to stored contacts and records email
' activities against them. GetSaveActivityTo groups caller-supplied address lists and looks the
' addresses up among contacts. For every list that holds a matched address, it returns a temp
' folder path for this service instance. The first match creates a session GUID and clears
' existing Session_ folders. SaveEmailActivity looks up contact IDs for the given addresses and
' saves one activity per distinct contact. The sessionID field carries state between calls on the
' same instance.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.Linq
Imports System.Collections.Generic
Imports System.ServiceModel
Imports WellaBex.Wcf.Interface
Imports WellaBex.GCF
Imports WellaBex.DataLayer

''' <summary>
''' With single concurrency, WCF runs one call at a time on an instance, so the lazy sessionID
''' check-and-set is not entered concurrently on the same instance.
''' </summary>
<ServiceBehavior(ConcurrencyMode:=ConcurrencyMode.Single)> _
Public Class ClarityCrmLocalService
    Implements IClarityCrmLocalService

    ''' <summary>
    ''' Stays Guid.Empty until the first GetSaveActivityTo call that finds a matching contact; after
    ''' that it names the Session_ folder reused for the rest of this instance's life.
    ''' </summary>
    Private sessionID As Guid

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Deletes every top-level Session_* subfolder of the attachments temp folder with its
    ''' contents; a folder that fails to delete is logged and skipped, so the remaining folders are
    ''' still attempted.
    ''' </summary>
    Public Shared Sub ClearTempFolders()
        Dim tempRootFolder As New DirectoryInfo(AttachmentsHelper.GetTempFolder)
        For Each dir As DirectoryInfo In tempRootFolder.GetDirectories("Session_*", SearchOption.TopDirectoryOnly)
            Try
                dir.Delete(True)
            Catch ex As Exception
                LogService.Log(ex, "")
            End Try
        Next dir
    End Sub

    ''' <summary>
    ''' Returns an array parallel to smtpAddresses: entry i is the session temp folder if any
    ''' address in list i belongs to a contact, else Nothing. Example: [["a@x"], Nothing,
    ''' ["b@y","A@x"]] where only a@x is a contact gives [folder, Nothing, folder].
    ''' </summary>
    Public Function GetSaveActivityTo(ByVal smtpAddresses As String()()) As String() Implements IClarityCrmLocalService.GetSaveActivityTo
        ' List of unique addresses
        Dim items As New Dictionary(Of String, HashSet(Of Int32))(StringComparer.InvariantCultureIgnoreCase)
        ' List of indexes mapped to each unique address
        For index As Int32 = 0 To smtpAddresses.Length - 1
            Dim addressList() As String = smtpAddresses(index)
            ' A Nothing list is skipped, so its result entry stays Nothing.
            If addressList Is Nothing Then Continue For
            For Each address As String In addressList
                ' Keys compare case-insensitively, so "A@x" and "a@x" share one entry holding the
                ' indexes of both lists.
                If Not items.ContainsKey(address) Then
                    items.Add(address, New HashSet(Of Int32))
                End If
                items(address).Add(index)
            Next address
        Next index
        ' List of returned values for input addresses
        Dim result(smtpAddresses.Length - 1) As String
        ' When every list is empty or Nothing, no contact lookup runs and every entry is Nothing.
        If items.Any Then
            ' Find valid contacts with input addresses
            Dim cfc As New TContacts
            cfc.AnyOfEmails = items.Keys.ToArray()      ' Email field
            cfc.SelectFields = "Email"
            ' Case-insensitive set, so an email returned for several contacts is handled once.
            Dim allAddresses As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
            Dim totalCount As Int32 = 0
            Using reader As ExclusiveDataReader = TContacts.FindContacts(cfc, Nothing, Nothing, Nothing, False, totalCount, Nothing, True)
                Dim emailIndex As Int32 = reader.Reader.GetOrdinal("Email")
                While reader.Reader.Read
                    allAddresses.Add(reader.Reader.GetString(emailIndex))
                End While
            End Using
            ' Process non-empty valid addresses
            If allAddresses.Any Then
                ' On first use, a new session is started and Session_ folders left in the temp
                ' root are wiped before this session's folder is created.
                If sessionID = Guid.Empty Then
                    sessionID = Guid.NewGuid()
                    ClearTempFolders()
                End If
                Dim currentTempfolder As String = Path.Combine(AttachmentsHelper.GetTempFolder, String.Format("Session_{0:n}", sessionID))
                If Not Directory.Exists(currentTempfolder) Then
                    Directory.CreateDirectory(currentTempfolder)
                End If
                For Each item As String In allAddresses
                    If items.ContainsKey(item) Then
                        For Each index As Int32 In items(item)
                            If result(index) Is Nothing Then
                                result(index) = currentTempfolder
                            End If
                        Next
                    End If
                Next
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Looks up contacts whose email is in smtpAddresses, then builds and saves one Activity per
    ''' distinct contact from dt, subject and notes. Returns the new activity IDs, which is an empty
    ''' array when no contact matches.
    ''' </summary>
    Public Function SaveEmailActivity(ByVal smtpMoniker As String, ByVal filePath As String, ByVal subject As String, ByVal dt As DateTime, ByVal notes As String, ByVal smtpAddresses() As String) As Guid() Implements IClarityCrmLocalService.SaveEmailActivity
        ' Find valid contacts with input addresses
        Dim cfc As New TContacts
        cfc.AnyOfEmails = smtpAddresses      ' Email field
        cfc.SelectFields = "ContactID"
        ' A set, so a contact returned more than once still gets only one activity.
        Dim itemIds As HashSet(Of Guid)
        itemIds = New HashSet(Of Guid)
        Dim totalCount As Int32 = 0
        Using reader As ExclusiveDataReader = TContacts.FindContacts(cfc, Nothing, Nothing, Nothing, False, totalCount, Nothing, False)
            Dim itemIDIndex As Int32 = reader.Reader.GetOrdinal("ContactID")
            While reader.Reader.Read
                itemIds.Add(reader.Reader.GetGuid(itemIDIndex))
            End While
        End Using
        Dim idsRes As HashSet(Of Guid)
        idsRes = New HashSet(Of Guid)
        For Each itemID As Guid In itemIds
            Dim itm As Activity = Activity.NewActivityFromEmail(itemID, dt, subject, notes)
            itm.SaveObject()
            idsRes.Add(itm.ActivityID)
        Next
        Return idsRes.ToArray()
    End Function

End Class
