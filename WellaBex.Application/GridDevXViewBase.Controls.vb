Imports DevExpress.Utils

Partial Class GridDevXViewBase
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider

#Region " Windows Form Designer generated code "
    Friend WithEvents Separator3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator4 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The row context menu is Public, so code outside the assembly, such as derived views or
    ''' hosts, can read it and reassign it. Because it is declared WithEvents, assigning a new menu
    ''' detaches any Handles-bound handlers from the old menu and attaches them to the new one, and
    ''' that assignment only succeeds when the new object is set directly through this field.
    ''' </summary>
    Public WithEvents cmRow As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents Separator5 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator6 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator7 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The commands from here on are Public WithEvents, so a subclass of this view can attach
    ''' handlers to them with its own Handles clauses. Setting one of these fields to Nothing
    ''' silently stops every Handles method bound to it.
    ''' </summary>
    Public WithEvents cmdSelect As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdUnselect As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupEdit As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdActions As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The command manager is a separate field from the commands it may hold. Replacing this
    ''' reference alone does not move the existing UICommand fields to the new manager.
    ''' </summary>
    Public WithEvents commandManager As Janus.Windows.UI.CommandBars.UICommandManager
    Public WithEvents cmdAlignLeft As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdAlignCenter As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The suffixed fields, here and below, are distinct fields that may hold distinct UICommand
    ''' objects from their unsuffixed partners. A Handles clause on cmdAlignCenter does not fire for
    ''' events raised by cmdAlignCenter1 unless both fields point at the same object.
    ''' </summary>
    Public WithEvents cmdAlignCenter1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdActions2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdActions1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdCurrentView1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdCurrentView As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupBy As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdFormatView As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdAutomaticFormatting As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupByThisField As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupByBox As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdRemoveThisColumn As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdFieldChooser As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdColumnAlignment As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdBestFit As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdCustomizeView As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdAlignRight As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupBy1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdFormatView1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdAutomaticFormatting1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdAlignLeft1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdAlignRight1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupByThisField1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupByBox1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdRemoveThisColumn1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdFieldChooser1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdColumnAlignment1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdBestFit1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdCustomizeView1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Three filter fields exist (cmdFilter, cmdFilter1, cmdFilter2). A change to the enabled or
    ''' visible state of only one of them does not reach the other two unless they share an
    ''' instance.
    ''' </summary>
    Public WithEvents cmdFilter1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdFilter As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdFilter2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupEdit1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdGroupEdit2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdView As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdShowFields1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSort1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdShowFields As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSort As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewSummary As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSortAscending As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSortDescending As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewSummary1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdView1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSortAscending1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSortDescending1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' These cmdSeparator fields are Public, unlike the Friend Separator fields above. Derived
    ''' classes in other assemblies can therefore reach these four but not Separator2 through
    ''' Separator8.
    ''' </summary>
    Public WithEvents cmdSeparator1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSeparator2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSeparator3 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSeparator4 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdShowDetailFields2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdShowDetailFields1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdShowDetailFields As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSelect1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdUnselect1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSelect2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdUnselect2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewSelected1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewSelected As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewSelected2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewContacts1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewContacts As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdViewContacts2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator8 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Subscribe and unsubscribe each come in three fields. Handlers that must react wherever the
    ''' command is invoked need to cover every field that holds a separate object.
    ''' </summary>
    Public WithEvents cmdSubscribe1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdUnsubscribe1 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSubscribe As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdUnsubscribe As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdSubscribe2 As Janus.Windows.UI.CommandBars.UICommand
    Public WithEvents cmdUnsubscribe2 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The filter panel is a plain WinForms Panel with Friend access. Only code in this assembly
    ''' can add controls to it or reassign it.
    ''' </summary>
    Friend WithEvents pnlFilter As System.Windows.Forms.Panel
    Friend WithEvents ReportSeparator As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The report and account commands are Friend, not Public, so subclasses outside this assembly
    ''' cannot bind Handles clauses to them.
    ''' </summary>
    Friend WithEvents cmdReport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdViewAccounts As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdViewAccounts1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The DevExpress instant feedback source fetches rows from a LINQ query on a background thread
    ''' as the grid needs them. Its events therefore run around asynchronous loading, and the grid
    ''' can show rows before the whole result has arrived.
    ''' </summary>
    Friend WithEvents LinqInstantFeedbackSource1 As DevExpress.Data.Linq.LinqInstantFeedbackSource
    ''' <summary>
    ''' The DevExpress server mode source also loads rows from a LINQ query on demand, but it does
    ''' so on the calling thread. Sorting and grouping are passed to the query rather than done in
    ''' memory, so the query provider must support them.
    ''' </summary>
    Friend WithEvents LinqServerModeSource1 As DevExpress.Data.Linq.LinqServerModeSource
#End Region

End Class
