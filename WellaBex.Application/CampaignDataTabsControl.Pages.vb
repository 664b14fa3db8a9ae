' Fills in the campaign tab control's page lists for the overridable hooks of the tab base class.
Imports System.Collections.Generic
Imports Janus.Windows.UI.Tab
Partial Public Class CampaignDataTabsControl

    ''' <summary>
    ''' Only the attachments control is always bound, while products and history are bound
    ''' dynamically. Any other pageType yields nothing.
    ''' </summary>
    Protected Overrides Iterator Function EnumeratePageControls(pageType As PageControlType) As IEnumerable(Of DataTabPageControl)

        Select Case pageType
            Case PageControlType.BoundAlways
                Yield CampaignAttachmentsDataTabPageControl1
            Case PageControlType.BoundDynamically
                Yield productsDataPageControl
                Yield historyDataPageControl
        End Select

    End Function

    ''' <summary>
    ''' These are the tab pages that EnumerateUiPages appends after the pages found for the
    ''' always-bound controls.
    ''' </summary>
    Protected Overrides Iterator Function EnumerateDynamicPages() As IEnumerable(Of UITabPage)

        Yield attachmentsTabPage
        Yield historyTabPage

    End Function

End Class
