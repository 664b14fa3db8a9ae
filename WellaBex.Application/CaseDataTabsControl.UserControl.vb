' Lists the case form's extra tab pages and its page controls for the base tab control, with each
' page control grouped by the binding kind the caller requests.
Partial Public Class CaseDataTabsControl
    Inherits DataTabsControl

    Protected Overrides Iterator Function EnumerateDynamicPages() As IEnumerable(Of Janus.Windows.UI.Tab.UITabPage)
        Yield Me.attachmentsTabPage
        Yield Me.historyTabPage
    End Function

    ''' <summary>
    ''' Yields lazily, and any control type besides these two yields nothing.
    ''' </summary>
    Protected Overrides Iterator Function EnumeratePageControls(controlType As PageControlType) As IEnumerable(Of DataTabPageControl)
        Select Case controlType
            Case PageControlType.BoundAlways
                Yield Me.CaseAttachmentsDataTabPageControl1

            Case PageControlType.BoundDynamically
                Yield Me.productsDataPageControl
                Yield Me.historyDataPageControl
        End Select
    End Function

End Class
