' Overrides the base detail-field lookup to list the configuration data set's visible campaign
' columns.
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData


Public Class CampaignFieldListEditControl

    Protected Overloads Overrides Function GetDetailFields() As CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleCampaignColumns
    End Function
End Class
