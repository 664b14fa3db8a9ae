Imports WellaBex.DataLayer

Partial Public Class CampaignElement

    ''' <summary>
    ''' The element's row (CampaignElements table).
    ''' </summary>
    Private innerObj As New TCampaignElement

End Class
