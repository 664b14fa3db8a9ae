' Supplies the account tab control's pages to the overridable hooks of the tab base class: page
' controls grouped by how they are bound, plus the tab pages handled dynamically. In
' DataTabsControl, EnumerateUiPages consumes these by mapping the always-bound controls to their
' tab pages and then appending the dynamic pages.
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.WinControls.Integration.EntityBinder
Imports System.Collections.Generic
Imports Janus.Windows.UI.Tab
Partial Public Class AccountDataTabsControl

#Region " Private Members "

    Private _tabs As New Dictionary(Of Guid, CustomTabPageControl)

#End Region

#Region " Protected Overrides "

#End Region

    ''' <summary>
    ''' This is a lazy iterator, so each enumeration yields the same controls afresh in this order,
    ''' and a pageType outside the two listed cases yields an empty sequence.
    ''' </summary>
    Protected Overrides Iterator Function EnumeratePageControls(pageType As PageControlType) As IEnumerable(Of DataTabPageControl)

        Select Case pageType
            Case PageControlType.BoundAlways
                Yield ActivitiesDataTabPageControl1
                Yield AccountSubsDataTabPageControl1
                Yield NotesDataTabPageControl1
                Yield OptionDataTabPageControl1
                Yield BranchesDataTabPageControl1
                Yield ContactsDataTabPageControl1
                Yield OpportunitiesDataTabPageControl1
                Yield QuotationsDataTabPageControl1
                Yield AttachmentsDataTabPageControl1
            Case PageControlType.BoundDynamically
                Yield relationshipsDataPageControl1
                Yield salesDataPageControl1
        End Select

    End Function

    ''' <summary>
    ''' These two pages match, by name, the relationships and sales controls listed as
    ''' BoundDynamically above.
    ''' </summary>
    Protected Overrides Iterator Function EnumerateDynamicPages() As IEnumerable(Of UITabPage)

        Yield relationshipsTabPage
        Yield salesTabPage

    End Function

End Class
