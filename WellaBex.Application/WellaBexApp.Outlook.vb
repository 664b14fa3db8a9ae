Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

Partial Public Class WellaBexApp

    ''' <summary>
    ''' Files Outlook e-mails as activities through the worker: the messages with the given ids, or
    ''' those selected in Outlook when ids is Nothing. Outlook is reached through the e-mail manager
    ''' (IOutlookWorkerFactory), which saves each message and its attachments into a scratch
    ''' folder; the folder is removed once the activities are saved. Gives one result per message
    ''' filed now or before; items that are no e-mail and messages skipped or failed give none.
    ''' </summary>
    Public Shared Function GetOutlookSelectedMessages(ByVal ids As OutlookItemId(), ByVal worker As ConvertOutlookMessageToActivityWorker) As ImportOutlookItemResult()
        Dim results As New List(Of ImportOutlookItemResult)
        Dim folder As String = FileSystem.TempFolderHelper.CreatePath()
        Try
            Dim messages As GetSelectedEmailsResponse()
            Dim outlookFactory As IOutlookWorkerFactory = Nothing
            GCF.GetService(Of IOutlookWorkerFactory)(outlookFactory)
            Using outlookFactory
                messages = outlookFactory.OutlookWorker().GetSelectedEmails2(ids, folder, True)
            End Using
            If messages IsNot Nothing Then
                For Each message In messages
                    Dim result = worker.ConvertMessage(message)
                    If result IsNot Nothing Then
                        results.Add(result)
                    End If
                Next
            End If
        Finally
            ' Saving an activity stores its attachment files, so the scratch copies can go.
            Try
                IO.Directory.Delete(folder, True)
            Catch ex As Exception
                GCF.LogService.Log(ex, "")
            End Try
        End Try
        Return results.ToArray()
    End Function

End Class
