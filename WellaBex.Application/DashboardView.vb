''' <summary>
''' Content view that takes all its behavior from ContentViewControl and declares no members here.
''' </summary>
Public Class DashboardView
    Inherits ContentViewControl

End Class
