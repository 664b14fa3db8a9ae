''' <summary>
''' Builds an audit search request from a required search text, an optional description and an
''' optional date range, then hands it to a tab page control that runs the query. When the control's
''' selection changes, the form shows the selected entry in a details box. The shared Instance
''' property reuses one form until it is disposed, then creates a new one. The two date pickers
''' limit each other so the start can never be later than the end.
''' </summary>
Public Class AuditSearchForm

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.dateMin.MaxDate = DateTime.Today
        Me.dateMax.MaxDate = DateTime.Today
        Me.dateMax.Value = DateTime.Today
        ' Setting dateMin after dateMax fires dateMin_ValueChanged, so dateMax.MinDate becomes
        ' today minus 30 days.
        Me.dateMin.Value = DateTime.Today.AddDays(-30)

    End Sub

    Private Sub chkFilterDates_CheckedChanged(sender As System.Object, e As EventArgs) Handles chkFilterDates.CheckedChanged
        Me.groupDates.Enabled = Me.chkFilterDates.Checked
    End Sub

    Private Shared _instance As AuditSearchForm
    Public Shared ReadOnly Property Instance As AuditSearchForm
        Get
            ' A disposed form cannot be shown again, so the reference is dropped and a new form is
            ' built.
            If _instance IsNot Nothing AndAlso _instance.IsDisposed Then
                _instance = Nothing
            End If
            If _instance Is Nothing Then
                _instance = New AuditSearchForm
            End If
            Return _instance
        End Get
    End Property

    Private Sub dateMin_ValueChanged(sender As System.Object, e As EventArgs) Handles dateMin.ValueChanged
        ' Each picker bounds the other. For example, choosing a start 5 days ago blocks any end
        ' date before it.
        Me.dateMax.MinDate = dateMin.Value
    End Sub

    Private Sub dateMax_ValueChanged(sender As System.Object, e As EventArgs) Handles dateMax.ValueChanged
        Me.dateMin.MaxDate = dateMax.Value
    End Sub

    ' The details box shows the selected entry's text, as AuditObjectDataForm does.
    Private Sub OnSelectionChanged(sender As Object, e As EventArgs) Handles AuditDataTabPageControl.SelectionChanged
        Dim result = Me.AuditDataTabPageControl.CurrentObject
        If result Is Nothing Then
            Me.txtCurrent.Text = "No information from the server"
        ElseIf TypeOf result Is WellaBex.Wcf.ServiceContracts.AuditObjectData Then
            Me.txtCurrent.Text = DirectCast(result, WellaBex.Wcf.ServiceContracts.AuditObjectData).Data
        Else
            Me.txtCurrent.Text = result.ToString()
        End If
    End Sub

    Private Sub btnSearch_Click(sender As System.Object, e As EventArgs) Handles btnSearch.Click
        Dim searchData As String = Me.txtSearchFor.Text.Trim
        ' The text is trimmed first, so input of only spaces counts as empty.
        If String.IsNullOrEmpty(searchData) Then
            Me.txtSearchFor.Focus()
            WellaBexApp.ShowInfo("Enter value")
            Return
        End If

        Dim request As New WellaBex.Wcf.ServiceContracts.AuditObjectRequest()
        If Not String.IsNullOrWhiteSpace(txtDescription.Text) Then
            request.FilterDescription = txtDescription.Text.Trim
        End If
        request.SearchData = searchData

        ' The date limits are sent only when the filter box is checked. Otherwise they stay unset
        ' on the request.
        If chkFilterDates.Checked Then
            request.DateMin = dateMin.Value
            request.DateMax = dateMax.Value
        End If

        ' Init must run before RunQuery so the query uses this request.
        AuditDataTabPageControl.Init(request)
        AuditDataTabPageControl.Enabled = True
        AuditDataTabPageControl.RunQuery()

    End Sub
End Class
