' Defines two overridable iterator hooks that derived tab controls fill with their page controls
' and dynamic tab pages. EnumerateUiPages merges these hooks into one ordered sequence of tab
' pages: first the pages found for the always-bound controls, then the dynamic pages.
Imports WellaBex.BusinessLayer.BusinessObjects


Imports Janus.Windows.UI.Tab
Imports System.Collections.Generic
Imports WellaBex.WinControls.Integration.EntityBinder
Imports System.Windows.Forms.Binding
Imports WellaBex.WinControls.JanusControls

Partial Public Class DataTabsControl

#Region " Private Members "

    Private _tabs As New Dictionary(Of Guid, CustomTabPageControl)

#End Region

#Region " Protected Overrides "

    ''' <summary>
    ''' An iterator with an empty body yields an empty sequence, so a subclass that does not
    ''' override this hook contributes no pages.
    ''' </summary>
    Protected Overridable Iterator Function EnumeratePageControls(pageType As PageControlType) As IEnumerable(Of DataTabPageControl)

        '' This is a hook so inheriting classes can return their page controls

    End Function

    Protected Overridable Iterator Function EnumerateDynamicPages() As IEnumerable(Of UITabPage)

        '' This is a hook so inheriting classes can return their dynamic tab pages

    End Function

#End Region

    ''' <summary>
    ''' Null controls, controls for which FindUiPage finds no page, and null dynamic pages are all
    ''' skipped. Duplicates are not removed, and BoundDynamically controls are never consulted here.
    ''' </summary>
    Private Iterator Function EnumerateUiPages() As IEnumerable(Of UITabPage)

        For Each pageControl As DataTabPageControl In EnumeratePageControls(PageControlType.BoundAlways)
            If pageControl IsNot Nothing Then
                Dim page As UITabPage = FindUiPage(pageControl)
                If page IsNot Nothing Then
                    Yield page
                End If
            End If
        Next

        For Each dynamicPage As UITabPage In EnumerateDynamicPages()
            If dynamicPage IsNot Nothing Then
                Yield dynamicPage
            End If
        Next

    End Function

End Class
