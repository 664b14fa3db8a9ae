' Lists the lead form's two dynamic tab pages and its page controls for the base tab control,
' grouped by the requested binding kind.
Partial Public Class LeadDataTabsControl
    Inherits DataTabsControl


    Protected Overrides Iterator Function EnumerateDynamicPages() As IEnumerable(Of Janus.Windows.UI.Tab.UITabPage)
        Yield Me.attachmentsTabPage
        Yield Me.historyTabPage
    End Function
    ''' <summary>
    ''' The dynamic group does not line up with the pages listed above: attachments pages are paired
    ''' with products controls.
    ''' </summary>
    Protected Overrides Iterator Function EnumeratePageControls(controlType As PageControlType) As IEnumerable(Of DataTabPageControl)
        Select Case controlType
            Case PageControlType.BoundAlways
                Yield Me.LeadAttachmentsDataTabPageControl1
                Yield Me.LeadActivitiesDataTabPageControl1

            Case PageControlType.BoundDynamically
                Yield Me.productsDataPageControl
                Yield Me.historyDataPageControl

        End Select
    End Function


End Class
