Imports WellaBex.Wcf.ServiceContracts
Imports GCF
Imports Janus.Windows.GridEX

''' <summary>
''' Tab page that loads a record's audit history one page at a time on a background worker. Init
''' must be called before any query, or RunQuery throws.
''' </summary>
Public Class AuditDataTabPageControl
    Inherits DataTabPageControl

#Region " Private classes "

    Private Structure RunArg
        Dim Request As AuditObjectRequest
        Dim Paging As PagingInfo
        Dim TotalRecords As Integer
    End Structure

#End Region

#Region " Private members "

    Private recordPosMask As String
    Private isLoading As Boolean
    Private currentArg As RunArg

    ''' <summary>
    ''' Handles the Click event of the btnQuery control.
    ''' </summary>
    ''' <param name="sender">
    ''' <para>
    ''' The source of the event.</para>
    ''' </param>
    ''' <param name="e">
    ''' <para>
    ''' The <see cref="EventArgs" /> instance containing the event data.</para>
    ''' </param>
    Private Sub btnQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnQuery.Click
        RunQuery()
    End Sub

#End Region

#Region " Constructors & Destructors "

    Sub New()
        MyBase.New()
        InitializeComponent()
        ShowLoading(False)
        Enabled = True
        ' The designer text of the label is the format mask. It has to be captured before the
        ' first result overwrites it.
        recordPosMask = lblRecordPos.Text
        lblRecordPos.Visible = False
    End Sub

#End Region

#Region " Properties & indexers "

    Protected Overrides ReadOnly Property ParentObjectTypeID As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.Unknown
        End Get
    End Property

    Public Overrides ReadOnly Property CurrentObject As Object
        Get
            ' While a query is running, a status string is returned instead of the underlying
            ' object.
            If isLoading Then
                Return "Querying server..."
            End If
            Return MyBase.CurrentObject
        End Get
    End Property

#End Region

#Region " Private events "

    ''' <summary>
    ''' Handles the DoWork event of the bgWorker control.
    ''' </summary>
    ''' <param name="sender">
    ''' <para>
    ''' The source of the event.</para>
    ''' </param>
    ''' <param name="e">
    ''' <para>
    ''' The <see cref="System.ComponentModel.DoWorkEventArgs" /> instance containing the
    ''' event data.</para>
    ''' </param>
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Try
            Dim host As System.ComponentModel.IComponent = Nothing
            Dim loginResult As Wcf.ServiceContracts.LoginResult = Nothing
            Dim clientService As IClientDataService = BusinessLayer.SyncHelper.GetServiceObject(host, loginResult, New BusinessLayer.ServiceManagerInitParameters With {.ShortTimeout = True})
            Try
                If loginResult.Version.Revision < 36 Then
                    Throw New NotifyUserException("Server does not support this functionality. Please upgrade the server")
                End If
                ' This local hides the field. The worker only reads its own copy of the argument,
                ' and currentArg is only updated on the UI thread when the work completes.
                Dim currentArg As RunArg = CType(e.Argument, RunArg)
                Dim flags As QueryFlags = QueryFlags.ForLookup
                ' A total of zero or less means no count is known yet, so CountOnly is added to
                ' the request.
                If currentArg.TotalRecords <= 0 Then
                    flags = flags Or QueryFlags.CountOnly
                End If
                e.Result = clientService.SearchAuditChanges(currentArg.Request, currentArg.Paging, flags)
            Finally
                If host IsNot Nothing Then
                    host.Dispose()
                End If
            End Try
        Catch ex As Exception
            ' Failures are passed back as the result instead of being thrown, so the completion
            ' handler tells them apart by type.
            e.Result = ex
        End Try
    End Sub

    ''' <summary>
    ''' Called when [data source changed].
    ''' </summary>
    Protected Overrides Sub OnDataSourceChanged()
        MyBase.OnDataSourceChanged()
        Try
            gridEX.FirstRow = 0
        Catch ex As Exception
            ' ignore silently
        End Try
    End Sub

    ''' <summary>
    ''' Handles the RunWorkerCompleted event of the bgWorker control.
    ''' </summary>
    ''' <param name="sender">
    ''' <para>
    ''' The source of the event.</para>
    ''' </param>
    ''' <param name="e">
    ''' <para>
    ''' The <see cref="System.ComponentModel.RunWorkerCompletedEventArgs" /> instance
    ''' containing the event data.</para>
    ''' </param>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        ' This runs first so the loading state clears on both the error path and the success path.
        ShowLoading(False)
        If TypeOf e.Result Is Exception Then
            Dim ex As Exception = CType(e.Result, Exception)
            LogService.ShowEx(ex, "Unable to get audit information")
        Else
            Dim response As AuditObjectResponse = CType(e.Result, AuditObjectResponse)
            DataSource = response.ResponseData
            ' Page requests after the first one carry the known total. A zero count in the
            ' response keeps the previous total.
            If response.TotalRecordCount > 0 Then
                currentArg.TotalRecords = response.TotalRecordCount
            End If
            currentArg.Paging = response.PagingInfo
            ' With StartRecord 50, Length 50 and 120 records in total, the label reads "Record(s)
            ' 51-100 of 120".
            lblRecordPos.Text = String.Format(recordPosMask, currentArg.Paging.StartRecord + 1, Math.Min(currentArg.Paging.StartRecord + currentArg.Paging.Length, currentArg.TotalRecords), currentArg.TotalRecords)
            lblRecordPos.Visible = True

            btnPageBack.Enabled = currentArg.Paging.StartRecord > 0
            ' In that example, Next stays enabled because 100 < 120.
            btnPageNext.Enabled = (currentArg.Paging.StartRecord + currentArg.Paging.Length) < currentArg.TotalRecords
            Try
                FindForm.BringToFront()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnPageBack control.
    ''' </summary>
    ''' <param name="sender">
    ''' <para>
    ''' The source of the event.</para>
    ''' </param>
    ''' <param name="e">
    ''' <para>
    ''' The <see cref="EventArgs" /> instance containing the event data.</para>
    ''' </param>
    Private Sub btnPageBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPageBack.Click
        Dim paging As PagingInfo = currentArg.Paging
        ' Back never goes below 0. For example, StartRecord 30 with Length 50 gives 0.
        paging.StartRecord = Math.Max(0, paging.StartRecord - paging.Length)
        RunQuery(paging)
    End Sub

    ''' <summary>
    ''' Handles the Click event of the btnPageNext control.
    ''' </summary>
    ''' <param name="sender">
    ''' <para>
    ''' The source of the event.</para>
    ''' </param>
    ''' <param name="e">
    ''' <para>
    ''' The <see cref="EventArgs" /> instance containing the event data.</para>
    ''' </param>
    Private Sub btnPageNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPageNext.Click
        Dim paging As PagingInfo = currentArg.Paging
        ' Next is capped at the total record count.
        paging.StartRecord = Math.Min(currentArg.TotalRecords, paging.StartRecord + paging.Length)
        RunQuery(paging)
    End Sub

#End Region

#Region " Private functions "

    Private Sub RunQuery(ByVal paging As PagingInfo)
        ' Clicks made while a query is still running are ignored.
        If bgWorker.IsBusy Then Return
        If paging.Length <= 0 Then Throw New InvalidOperationException("Initialize first")
        isLoading = True
        DataSource = Nothing
        ShowLoading(True)
        Dim arg As RunArg = Nothing
        arg.Paging = paging
        arg.Request = currentArg.Request
        ' The known total is passed along so the worker can skip the count request.
        arg.TotalRecords = currentArg.TotalRecords
        bgWorker.RunWorkerAsync(arg)
    End Sub

    Public Sub RunQuery()
        RunQuery(currentArg.Paging)
    End Sub

#End Region

#Region " Public functions "

    ''' <summary>
    ''' Shows the loading.
    ''' </summary>
    ''' <param name="loading">if set to <c>true</c> [loading].</param>
    Private Sub ShowLoading(ByVal loading As Boolean)
        If Not loading Then
            isLoading = False
        End If
        Enabled = True
        btnQuery.Enabled = Not loading
        picLoading.Visible = loading
        gridEX.Visible = Not loading
    End Sub

    ''' <summary>
    ''' Starts at the first page of 50. TotalRecords goes back to 0, so the next query asks for a
    ''' fresh count.
    ''' </summary>
    Public Sub Init(ByVal request As AuditObjectRequest)
        currentArg = New RunArg With { _
            .Request = request, _
            .Paging = New PagingInfo With { _
                .StartRecord = 0, _
                .Length = 50 _
            } _
        }
    End Sub

#End Region

End Class
