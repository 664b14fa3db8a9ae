' Supplies the tab page controls that belong to a given page category.
Imports WellaBex.BusinessLayer

Partial Public Class SaleDataTabsControl
    Inherits DataTabsControl

    Private Iterator Function GetPageList(ByVal pageControlType As DataTabsControl.PageControlType) As IEnumerable(Of DataTabPageControl)
        ' Only BoundAlways returns pages, namely the items, attachments and document items pages;
        ' any other type yields an empty sequence.
        Select Case pageControlType
            Case DataTabsControl.PageControlType.BoundAlways
                Yield ItemsDataTabPageControl1
                Yield AttachmentsDataTabPageControl1
                Yield DocumentItemsDataTabPageControl1

        End Select
    End Function

End Class
