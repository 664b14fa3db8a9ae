' Lazily yields the addresses typed into the email box, split on commas, and the contact and lead
' search grids the dialog draws from.
Imports WellaBex.Logging
Imports WellaBex.WinControls.Integration
Partial Public Class SelectEmailsDialog
    Inherits System.Windows.Forms.Form

    Private Iterator Function CustomEmails() As IEnumerable(Of String)
        Dim emailList = txtEmails.Text.Split(","c)

        For Each email In emailList
            Dim trimmed = email.Trim()
            ' Blank pieces such as those from "a@x, ,b@y" or a trailing comma are skipped, so only
            ' non-empty trimmed addresses come out.
            If Not String.IsNullOrWhiteSpace(trimmed) Then
                Yield trimmed
            End If
        Next
    End Function

    Private Iterator Function SearchGrids() As IEnumerable(Of IEmbeddableSearchGrid)
        Yield contentContacts
        Yield contentLeads
    End Function

End Class
