' Gives the base tab control the opportunity form's dynamic tab pages and page controls. Eleven
' controls are returned for BoundAlways and three for BoundDynamically, and the base class
' requests each group separately through PageControlType.
Partial Public Class OpportunityDataTabsControl
    Inherits DataTabsControl


    Protected Overrides Iterator Function EnumerateDynamicPages() As IEnumerable(Of Janus.Windows.UI.Tab.UITabPage)
        Yield Me.relationshipsTabPage
        Yield Me.productsTabPage
        Yield Me.historyTabPage
    End Function
    ''' <summary>
    ''' A lazy iterator; a controlType matching neither case yields an empty sequence.
    ''' </summary>
    Protected Overrides Iterator Function EnumeratePageControls(controlType As PageControlType) As IEnumerable(Of DataTabPageControl)
        Select Case controlType
            Case PageControlType.BoundAlways
                Yield Me.NotesDataTabPageControl1
                Yield Me.OptionDataTabPageControl1
                Yield Me.DecisionTeamMembersDataTabPageControl1
                Yield Me.ChangeDriversDataTabPageControl1
                Yield Me.DecisionCriteriasDataTabPageControl1
                Yield Me.CompetitorEvalutionsDataTabPageControl1
                Yield Me.DecProcessesDataTabPageControl1
                Yield Me.AppProcessesDataTabPageControl1
                Yield Me.CloseStepsDataTabPageControl1
                Yield Me.UniqueAdvDataTabPageControl1
                Yield Me.OpportunityAttachmentsDataTabPageControl1

            ' These three controls come in the same order as the pages from EnumerateDynamicPages:
            ' relationships, products, history.
            Case PageControlType.BoundDynamically
                Yield Me.relationshipsDataPageControl1
                Yield Me.productsDataPageControl
                Yield Me.historyDataPageControl

        End Select

    End Function

End Class
