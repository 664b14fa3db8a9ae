Public Class CaseDataControl

    ''' <summary>
    ''' Designer-built layout comes from InitializeComponent, so any further setup must follow that
    ''' call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
