Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Closing a window whose contact detail pane shows a contact the folder's New Contact has just added to the
''' grid (File > Exit of the main window after New Contact, Print Labels or Mail Merge).
''' </summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub Window_WithANewContactInItsDetailPane_Closes()
        Dim contact As Contact = Contact.NewContact()
        contact.LastName = "Example"
        Dim closed As Boolean
        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using window As New Form(), details As New ContactDetailControl()
                    window.Controls.Add(details)
                    window.Show()
                    details.DataSource = contact
                    window.Close()
                    closed = window.IsDisposed
                End Using
            End Sub))

        Assert.True(closed)
    End Sub
End Class
