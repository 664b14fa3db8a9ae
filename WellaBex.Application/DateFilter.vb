''' <summary>
''' Provides a date-range picker whose checkbox decides whether a range applies at all, and reports
''' changes through the ValueChanged event. The two date pickers constrain each other: moving the
''' start date raises the end picker's MinDate, and moving the end date lowers the start picker's
''' MaxDate, so the range cannot be inverted. ValueChanged is raised either on every edit, when
''' AutoChangeValue is set, or only when the OK button is clicked. Consumers read DateRangeMin and
''' DateRangeMax, which are Nothing whenever the checkbox is cleared.
''' </summary>
Public Class DateFilter : Inherits SafeUserControl

    Public Sub New()
        InitializeComponent()
        ' No event is raised during construction, because the AutoChangeValue field is still False
        ' when these handlers run.
        dateMax.Value = Date.Today.AddYears(1)
        dateMin.Value = Date.Today.AddYears(-1)
    End Sub

    Dim _autoChangeValue As Boolean

    Public Property AutoChangeValue() As Boolean
        Get
            Return _autoChangeValue
        End Get
        Set(ByVal value As Boolean)
            _autoChangeValue = value
            ' The OK button is the only way to raise ValueChanged when automatic raising is off,
            ' so it is shown exactly then.
            btnOK.Visible = Not _autoChangeValue
        End Set
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Public Event ValueChanged As EventHandler

    <System.ComponentModel.DefaultValue(True)> _
    Public Property RestrictDates() As Boolean
        Get
            Return uiOptionDates.Checked
        End Get
        Set(ByVal value As Boolean)
            uiOptionDates.Checked = value
        End Set
    End Property

    Dim _restrictDatesVisible As Boolean = True
    <System.ComponentModel.DefaultValue(True)> _
    Public Property RestrictDatesVisible() As Boolean
        Get
            Return _restrictDatesVisible
        End Get
        Set(ByVal value As Boolean)
            ' Only the checkbox is hidden; its checked state still decides whether DateRangeMin
            ' and DateRangeMax return values.
            _restrictDatesVisible = value

            uiOptionDates.Visible = value

        End Set
    End Property

    Private Sub dateMin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dateMin.ValueChanged
        ' For example, a start date of 1 March makes any end date before 1 March unselectable.
        dateMax.MinDate = dateMin.Value
        If AutoChangeValue Then
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DateRangeMin() As Date?
        Get
            ' Returns Nothing rather than a date so callers can tell an unrestricted search from a
            ' real range.
            If uiOptionDates.Checked Then
                Return dateMin.Value
            Else
                Return Nothing
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property DateRangeMax() As Date?
        Get
            If uiOptionDates.Checked Then
                Return dateMax.Value
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub dateMax_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dateMax.ValueChanged
        dateMin.MaxDate = dateMax.Value
        If AutoChangeValue Then
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub uiOptionDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiOptionDates.CheckedChanged
        groupSelectDateRange.Enabled = uiOptionDates.Checked
        If AutoChangeValue Then
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End If
    End Sub
End Class
