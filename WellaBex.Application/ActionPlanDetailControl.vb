Imports WellaBex.CommonData

Public Class ActionPlanDetailControl
    Inherits DetailControl

#Region " Public Properties "

#End Region


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub OnDataSourceChanged()
        AddBinding(ActionPlanFieldListViewControl1, "DataSource", "DetailDatas")
    End Sub

    Public Overrides Sub UpdateControls()
        ' Rebinds first so the field list sees the current DataSource; AddBinding clears the old
        ' binding before adding one.
        OnDataSourceChanged()
        ActionPlanFieldListViewControl1.UpdateControls()
    End Sub
End Class
