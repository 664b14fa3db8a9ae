' Gives the base tab control the contact form's three dynamic tab pages and its page controls. Six
' controls are bound always and three are bound dynamically, and the base class asks for each
' group by passing a PageControlType.
Partial Public Class ContactDataTabsControl
    Inherits DataTabsControl


    Protected Overrides Iterator Function EnumerateDynamicPages() As IEnumerable(Of Janus.Windows.UI.Tab.UITabPage)
        Yield Me.relationshipsTabPage
        Yield Me.salesTabPage
        Yield Me.accountsTabPage
    End Function

    ''' <summary>
    ''' There is no Case Else, so any other controlType value produces an empty sequence instead of
    ''' an error.
    ''' </summary>
    Protected Overrides Iterator Function EnumeratePageControls(controlType As PageControlType) As IEnumerable(Of DataTabPageControl)
        Select Case controlType
            Case PageControlType.BoundAlways
                Yield Me.AttachmentsDataTabPageControl1
                Yield Me.NotesDataTabPageControl1
                Yield Me.OptionDataTabPageControl1
                Yield Me.ActivitiesDataTabPageControl1
                Yield Me.OpportunitiesDataTabPageControl1
                Yield Me.QuotationsDataTabPageControl1

            Case PageControlType.BoundDynamically
                Yield Me.relationshipsDataPageControl1
                Yield Me.salesDataPageControl1
                Yield Me.accountsRelControl
        End Select
    End Function

End Class
