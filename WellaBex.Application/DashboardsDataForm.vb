''' <summary>
''' Exposes a date range held by two calendar controls, reading and writing only each calendar's
''' selection start; the constructor hands the edit mode to the base form before building the
''' designer controls.
''' </summary>
Public Class DashboardsDataForm

#Region "Properties"

    ''' <summary>
    ''' Only the first day of any selection on FromCalendar is returned.
    ''' </summary>
    Public Property start_date() As DateTime
        Get
            Return FromCalendar.SelectionStart
        End Get
        Set(value As DateTime)
            FromCalendar.SelectionStart = value
        End Set
    End Property

    ''' <summary>
    ''' Reads ToCalendar's selection start, so a multi-day selection there yields its first day.
    ''' </summary>
    Public Property end_date() As DateTime
        Get
            Return ToCalendar.SelectionStart
        End Get
        Set(value As DateTime)
            ToCalendar.SelectionStart = value
        End Set
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Overrides"


    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)


    End Sub
#End Region

End Class
