' Implements IShellExecute by running ShellExecuteForm.Launch on the main form's thread through
' Invoke, so a url can be opened from any calling thread.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer

<DefaultService(GetType(IShellExecute), False)> _
Public Class ShellExecuteFormWorker
    Implements IShellExecute

    Public Sub Launch(ByVal url As String) Implements IShellExecute.Launch
        WellaBexApp.MainForm.Invoke(New Action(Of String)(AddressOf ShellExecuteForm.Launch), url)
    End Sub
End Class
