' Shows a campaign's fields. The detail control binds its list view to the data source's
' ReflectedDetailDatas, and the list view builds its rows from the visible campaign columns. A
' clicked field caption is routed by its Tag to the account action, the contact action, or editing
' the current item.
Imports WellaBex.BusinessLayer
Public Class CampaignDetailControl
    Inherits DetailControl
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    Protected Overrides Sub OnDataSourceChanged()
        AddBinding(CampaignFieldListView1, "DataSource", "ReflectedDetailDatas")
    End Sub

    Public Overrides Sub UpdateControls()
        OnDataSourceChanged()
        CampaignFieldListView1.UpdateControls()
    End Sub

End Class

Public Class CampaignFieldListViewControl
    Inherits FieldListViewControl

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function GetDetailDescriptors() As CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleCampaignColumns()
    End Function

    Friend Overrides Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctrl As FieldViewControl = CType(sender, FieldViewControl)
        ' The Tag holds the column's field name. A missing Tag gives Nothing, which matches
        ' neither name, so it falls through to EditCurrent.
        Dim colFieldName As String = CStr(ctrl.Tag)
        If colFieldName = "AccountName" Then
            Me.ActOnAccount()
        ElseIf colFieldName = "ContactName" Then
            Me.ActOnContact()
        Else
            WellaBexApp.MainForm.EditCurrent()
        End If
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CampaignFieldListViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "CampaignFieldListViewControl"
        Me.ResumeLayout(False)

    End Sub
End Class
