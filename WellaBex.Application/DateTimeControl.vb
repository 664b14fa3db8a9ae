''' <summary>
''' Combines a date picker and a time picker into one DateTime. Value reads the date part of
''' jsccDate plus the time of day of jsccTime, and writes both. A change in either child raises
''' DateChanged or TimeChanged, and also ValueChanged unless the Value setter is running, since the
''' setter raises ValueChanged once itself. Dropdown and key activity on the date picker mark an
''' edit by the user, and during it ValueChanged is followed by CustomDateChanged.
''' </summary>
Public Class DateTimeControl

  Sub New()
    InitializeComponent()
    Try
      ' Any exception from the first assignment is swallowed, so construction still completes.
      Value = DateTime.Now
    Catch
    End Try
  End Sub

  Public Property Value() As DateTime
    Get
      Return GetCompleteDate()
    End Get
    Set(ByVal value As DateTime)
      If Not value.Equals(GetCompleteDate()) Then
        ' While this is set, the children's handlers skip ValueChanged, so one event fires after
        ' both children hold the new value.
        _isSettingValue = True
        Try
          jsccDate.Value = value
          jsccTime.Value = value
        Finally
          _isSettingValue = False
        End Try
        OnValueChanged()
      End If
    End Set
  End Property

  Public Event CustomDateChanged As EventHandler
  Public Event ValueChanged As EventHandler
  Public Event DateChanged As EventHandler
  Public Event TimeChanged As EventHandler
  Private Sub OnValueChanged()
    RaiseEvent ValueChanged(Me, EventArgs.Empty)
    If _isCustomEdit Then
      RaiseEvent CustomDateChanged(Me, EventArgs.Empty)
    End If
  End Sub
  Private Sub OnDateChanged()
    RaiseEvent DateChanged(Me, EventArgs.Empty)
  End Sub
  Private Sub OnTimeChanged()
    RaiseEvent TimeChanged(Me, EventArgs.Empty)
  End Sub

  Private Function GetCompleteDate() As DateTime
    Dim dateOnly As DateTime = jsccDate.Value
    GetCompleteDate = dateOnly.Date
    ' For example, a date picker at day D 09:00 and a time picker showing 14:30 give D 14:30; the
    ' date picker's own time is dropped.
    GetCompleteDate = GetCompleteDate.Add(jsccTime.Value.TimeOfDay)
  End Function

  Private Sub jscc_DateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles jsccDate.ValueChanged
    OnDateChanged()
    If Not _isSettingValue Then OnValueChanged()
  End Sub

  Private Sub jscc_TimeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles jsccTime.ValueChanged
    OnTimeChanged()
    If Not _isSettingValue Then OnValueChanged()
  End Sub

  Private _isSettingValue As Boolean = False
  Private _isCustomEdit As Boolean = False

  ''' <summary>
  ''' The flag stays True from the dropdown opening or a key press until the dropdown closes or the
  ''' key is released.
  ''' </summary>
  Private Sub jsccDate_DroppingDown(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles jsccDate.DroppingDown
    _isCustomEdit = True
  End Sub

  Private Sub jsccDate_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles jsccDate.PreviewKeyDown
    _isCustomEdit = True
  End Sub

  Private Sub jsccDate_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles jsccDate.CloseUp
    _isCustomEdit = False
  End Sub

  Private Sub jsccDate_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles jsccDate.KeyUp
    _isCustomEdit = False
  End Sub

  Public ReadOnly Property TimeControl As TimeDropDown
    Get
      Return Me.jsccTime
    End Get
  End Property
End Class
