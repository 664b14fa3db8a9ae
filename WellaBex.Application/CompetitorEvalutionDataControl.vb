''' <summary>
''' Entry panel for account, rank and unique advantage; txtDescription holds the competitive
''' positioning text.
''' </summary>
Public Class CompetitorEvalutionDataControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub MainDataControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps load-time work from running inside the Visual Studio designer.
        If DesignMode Then Exit Sub

    End Sub

End Class
