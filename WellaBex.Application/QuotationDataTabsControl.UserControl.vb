' Overrides only the page-control list, so dynamic pages come from the base class, and only
' BoundAlways returns any controls.
Partial Public Class QuotationDataTabsControl
    Inherits DataTabsControl

    Protected Overrides Iterator Function EnumeratePageControls(controlType As PageControlType) As IEnumerable(Of DataTabPageControl)
        Select Case controlType
            Case PageControlType.BoundAlways
                Yield Me.productsDataTabPageControl1
                Yield Me.attachmentsDataTabPageControl1
        End Select
    End Function

End Class
