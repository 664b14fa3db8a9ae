' Gathers one Data entry per TabItemControl held in UiGroupBox2 and closes the dialog with OK only
' after a required-value check passes, so callers read DataList once the dialog returns OK.
Imports WellaBex.BusinessLayer

Public Class TabDataForm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds a fresh list on each read from FieldID, Id and Data of every child, assuming each
    ''' child of UiGroupBox2 is a TabItemControl.
    ''' </summary>
    Public ReadOnly Property DataList() As List(Of Data)
        Get
            Dim list As New List(Of Data)
            Dim ctrl As TabItemControl
            For Each ctrl In UiGroupBox2.Controls
                list.Add(New Data(ctrl.FieldID, ctrl.Id, ctrl.Data))
            Next
            Return list
        End Get
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' DialogResult stays unset on failure, so the form remains open.
        If ValidateItem() Then DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Function ValidateItem() As Boolean

        Dim bHasErorr As Boolean = False

        Dim itemControl As TabItemControl
        ' Only the last control in the collection is checked; with no controls, validation passes.
        If UiGroupBox2.Controls.Count > 0 Then
            itemControl = UiGroupBox2.Controls(UiGroupBox2.Controls.Count - 1)

            If String.IsNullOrEmpty(itemControl.Data) Then
                ErrorProvider1.SetError(itemControl.txtData, itemControl.ColumnName & " is required.")
                bHasErorr = True
            Else
                ' An empty message removes the error icon left by an earlier failed attempt.
                ErrorProvider1.SetError(itemControl.txtData, "")
            End If
        End If


        If bHasErorr Then
            Return False
        Else
            Return True
        End If

    End Function

End Class
