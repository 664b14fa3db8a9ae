''' <summary>
''' A form that lists grouped key/value rows and can close itself on a timer. When constructed with
''' a nonzero interval, showing the form starts a one-shot background timer that, after that many
''' seconds, disposes itself and closes the form on the UI thread.
''' </summary>
Public Class StatisticForm

#Region "Properties"

    Private _showInterval As Integer
    Private _timer As Threading.Timer

#End Region

#Region "Controls events and related methods"

    Public Sub AddItems(ByVal groupKey As String, ByVal groupHeader As String, ByVal items As Dictionary(Of String, String))
        ' Each call adds a new group; each key fills the first column and its value the second.
        Dim group As ListViewGroup = lvStat.Groups.Add(groupKey, groupHeader)
        For Each kv As KeyValuePair(Of String, String) In items
            Dim item As New ListViewItem(kv.Key, group)
            item.SubItems.Add(kv.Value)
            lvStat.Items.Add(item)
        Next
    End Sub


    Public Sub New(ByVal showInterval As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _showInterval = showInterval
    End Sub

    Private Sub StatisticForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' An interval of zero means no timer is created, so the form stays until closed.
        If _showInterval = 0 Then Return
        _timer = New Threading.Timer(AddressOf _timerCallback)
        ' A period of TimeSpan.Zero makes the timer fire only once, for example 5 seconds after
        ' showing when the interval is 5.
        _timer.Change(TimeSpan.FromSeconds(_showInterval), TimeSpan.Zero)
    End Sub

    Private Sub _timerCallback(ByVal state As Object)
        ' The callback runs on a thread-pool thread, so Invoke marshals disposal and closing onto
        ' the form's UI thread.
        Invoke(New dlgt(AddressOf _timer.Dispose))
        Invoke(New dlgt(AddressOf Me.Close))
    End Sub

    Private Sub StatisticForm_Close(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _timer IsNot Nothing Then
            Invoke(New dlgt(AddressOf _timer.Dispose))
        End If
    End Sub
    Private Delegate Sub dlgt()


#End Region

End Class
