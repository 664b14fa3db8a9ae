''' <summary>
''' Class to load data in bulk.
''' </summary>
Public Class WaitLoadForm
	''' <summary>
	''' This half-second budget is used twice: DoLoad lets the loader collect for this long before
	''' deciding whether to show the form, and the worker sleeps at most this long between passes.
	''' </summary>
	Friend Shared ReadOnly AllowLoadTimeSilent As TimeSpan = TimeSpan.FromSeconds(0.5)

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		pbStatus.Maximum = 100
		pbStatus.Minimum = 0
		pbStatus.Value = 0
		' Kept so OnEnableStopLoading can restore the stop-button column after collapsing it to
		' zero width.
		stopColWidth = tblPanel.ColumnStyles(1).Width
		' The designer text of lblProgress serves as the format string, and ShowProgress fills it
		' with the current count, the total and the fraction done as arguments 0, 1 and 2.
		lblFormat = lblProgress.Text
	End Sub

	Private lblFormat As String
	Private stopColWidth As Single
	Private _enableStopLoading As Boolean

	<System.ComponentModel.DefaultValue(False)> _
	Public Property EnableStopLoading() As Boolean
		Get
			Return _enableStopLoading
		End Get
		Set(ByVal value As Boolean)
			_enableStopLoading = value
			OnEnableStopLoading()
		End Set
	End Property

	Protected Overrides Sub OnLoad(ByVal e As EventArgs)
		MyBase.OnLoad(e)
		ShowProgress()
		OnEnableStopLoading()
		' The loader is passed as the worker argument. DoLoad sets _getItems and _countTotal
		' before showing the form because ShowProgress and DoWork read them.
		bgWorker.RunWorkerAsync(_getItems)
	End Sub

	Private Sub OnEnableStopLoading()
		btnStopLoading.Visible = _enableStopLoading
		If EnableStopLoading Then
			tblPanel.ColumnStyles(1).Width = stopColWidth
		Else
			tblPanel.ColumnStyles(1).Width = 0.0!
		End If
	End Sub

	Private _countTotal, _countCurrent As Integer
	Private _getItems As ObjectPointerLoader

	Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
		Dim aborter As ObjectPointerLoader = DirectCast(e.Argument, ObjectPointerLoader)

		Dim lastResultCheck As DateTime = DateTime.Now
		Dim resultInterval As TimeSpan = TimeSpan.FromSeconds(0.3)

		Dim res As IHasId() = Nothing
		Dim progressGiveUpTimeout As DateTime = DateTime.Now.AddSeconds(10)
		While True
			If aborter.Aborted Then
				Me.bgWorker.CancelAsync()
			End If
			Dim resultCount As Integer = 0
			' Each pass enumerates the loader in full. About every 0.3 s it polls aborter.Count,
			' the same loader as _getItems, and reports progress only when that count exceeds the
			' size of the last collected array.
			For Each rowLoad As IHasId In _getItems.Enumerate()
				If bgWorker.CancellationPending Then
					Exit For
				End If
				If DateTime.Now > lastResultCheck Then
					resultCount = aborter.Count
					If res Is Nothing OrElse res.Length < resultCount Then
						Me.bgWorker.ReportProgress(0, resultCount)
					End If
					lastResultCheck = DateTime.Now.Add(resultInterval)
				End If
			Next
			' After ten seconds the worker gives up only if the previous pass collected nothing.
			' Because res is Nothing before the first Collect, at least one full pass runs first.
			If DateTime.Now > progressGiveUpTimeout Then
				If res IsNot Nothing AndAlso res.Length = 0 Then
					' Give-up
					Me.bgWorker.CancelAsync()
					Exit While
				End If
			End If
			If Me.bgWorker.CancellationPending Then
				Exit While
			End If
			resultCount = aborter.Count
			If res Is Nothing OrElse res.Length < resultCount Then
				Me.bgWorker.ReportProgress(0, resultCount)
			End If
			aborter.Collect()
			res = aborter.GetCollected()
			' Loading is done once the collected items reach the count DoLoad asked for.
			If res.Count >= _countTotal Then
				Exit While
			End If
			If AllowLoadTimeSilent > TimeSpan.Zero Then
				' Sleeps until the next scheduled progress check if it is under half a second
				' away, otherwise for half a second. A check due 0.2 s from now gives a 0.2 s
				' sleep, and one already past gives 0.5 s.
				Dim toSleep As TimeSpan = lastResultCheck.Subtract(DateTime.Now)
				If toSleep > TimeSpan.Zero AndAlso toSleep < AllowLoadTimeSilent Then
					System.Threading.Thread.Sleep(toSleep)
				Else
					System.Threading.Thread.Sleep(AllowLoadTimeSilent)
				End If
			End If
		End While
		e.Result = aborter.GetCollected()
	End Sub
	''' <summary>
	''' The wait form appears without taking focus from the active window.
	''' </summary>
	Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
		Get
			Return True
		End Get
	End Property
	Public Shared Function DoLoad(ByVal countLoaded As Integer, ByVal getItems As ObjectPointerLoader, ByVal notLoaded As GridNotLoadedBehavior, ByVal disableControl As Control, allowStop As Boolean) As IHasId()

		Dim cancel = False
		Dim lastDataLoadedCheck As DateTime = DateTime.Now
		' If the loader reaches countLoaded within the half-second budget, no form is shown and
		' the collected items are returned directly.
		getItems.Collect(AllowLoadTimeSilent)
		If getItems.Count < countLoaded Then
			' AskUser shows the modal wait form while disableControl's repainting is suspended,
			' SkipRows returns the partial collection, Fail returns Nothing, and any other value
			' throws. For example, countLoaded 500 with 120 collected after the budget opens the
			' form under AskUser.
			Select Case notLoaded
				Case GridNotLoadedBehavior.AskUser
					Using UIUtils.DisableRepaint(disableControl, True, False)
						Using frm As New WaitLoadForm()
							frm.EnableStopLoading = allowStop
							frm._countTotal = countLoaded
							frm._getItems = getItems
							getItems.SetManualAbort()
							Dim frmResult = frm.ShowDialog(disableControl)
							' A Cancel result returns Nothing. A non-Cancel result with no stored
							' worker items falls through to the loader's current collection.
							If frmResult = DialogResult.Cancel Then
								cancel = True
							Else
								If frm._loadedItems IsNot Nothing Then
									Return frm._loadedItems
								End If
							End If
						End Using
					End Using
				Case GridNotLoadedBehavior.SkipRows
				Case GridNotLoadedBehavior.Fail
					cancel = True
				Case Else
					Throw New NotImplementedException()
			End Select
		End If
		If cancel Then
			Return Nothing
		End If
		Return getItems.GetCollected()
	End Function

	Private Sub CancelRun()
		If bgWorker.IsBusy Then
			bgWorker.CancelAsync()
			' The button is disabled so the stop request is sent once, and the worker leaves its
			' loop at its next cancellation check.
			btnStopLoading.Enabled = False
		End If
	End Sub
	Private Sub btnStopLoading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopLoading.Click
		CancelRun()
	End Sub
	Private Sub bgWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorker.ProgressChanged
		_countCurrent = CInt(e.UserState)
		ShowProgress()
	End Sub
	Private Sub ShowProgress()
		Dim progress As Double
		' An empty or reached total shows a full bar. Otherwise 50 of 200 gives 0.25 and a bar
		' value of 25.
		If _countTotal <= 0 OrElse _countTotal <= _countCurrent Then
			progress = 1
		Else
			progress = _countCurrent / _countTotal
		End If
		pbStatus.Value = CInt(progress * 100)
		lblProgress.Text = String.Format(lblFormat, _countCurrent, _countTotal, progress)
	End Sub

	Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
		' The result is stored only on success, yet the form closes as OK even after the stop
		' button cancelled the worker, so DoLoad receives the partial items.
		If e.Error Is Nothing AndAlso e.Result IsNot Nothing AndAlso TypeOf (e.Result) Is IHasId() Then
			_loadedItems = DirectCast(e.Result, IHasId())
		End If
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private _loadedItems As IHasId()

	Private Sub WaitLoadForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		CancelRun()
		' Pumps messages until the worker finishes, so its progress and completion events can
		' still be handled on the UI thread before the form goes away.
		While bgWorker.IsBusy
			System.Windows.Forms.Application.DoEvents()
		End While
		' Only the Cancel button sets isCanceled. Any other Cancel result is replaced with None so
		' it is not taken as the user's cancel.
		If isCanceled Then
			Me.DialogResult = DialogResult.Cancel
		Else
			If Me.DialogResult = DialogResult.Cancel Then
				Me.DialogResult = DialogResult.None
			End If
		End If
	End Sub

	Dim isCanceled As Boolean
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		isCanceled = True
		' Setting DialogResult on a modal form starts closing it, and FormClosing then waits for
		' the worker to stop.
		Me.DialogResult = DialogResult.Cancel
		CancelRun()
	End Sub
End Class
