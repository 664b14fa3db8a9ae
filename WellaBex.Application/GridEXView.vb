' Holds the designer-declared toolbar, rebar, print and grid controls of a grid content view,
' along with the private fields that keep its view state. The class extends ContentViewControl and
' implements IDragDropObjectsProvider and IEmbeddableSearchGrid. Dispose releases the designer
' component container when called explicitly, then hands off to the base class disposal.
Imports System.Reflection
Imports System.ComponentModel
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.UI.CommandBars
Imports WellaBex.BusinessLayer

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GridEXView
  Inherits ContentViewControl
  Implements IDragDropObjectsProvider, IEmbeddableSearchGrid

#Region " Windows Form Designer generated code "

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The component container is disposed only on an explicit Dispose call (disposing True);
    ' during finalization, managed objects may already be collected and are left alone.
    If disposing Then
      ' components stays Nothing when the designer adds no container-owned components, so this
      ' check prevents a null reference.
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    ' Runs whether or not disposing is True, so the ContentViewControl cleanup is never skipped.
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Declared WithEvents so methods in the class can attach to these controls' events with Handles
  ''' clauses.
  ''' </summary>
  Protected WithEvents printDocument As GridEXPrintDocument
  Protected WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
  Protected WithEvents tbMainMenu As Janus.Windows.UI.CommandBars.UICommandBar
  Private WithEvents imgToolbar As System.Windows.Forms.ImageList
  Protected WithEvents Separator1 As Janus.Windows.UI.CommandBars.UICommand
  Protected WithEvents tbStandard As Janus.Windows.UI.CommandBars.UICommandBar
  Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
  Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
  Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
  Friend WithEvents btnMoreFields As Janus.Windows.EditControls.UIButton
  Friend WithEvents pnlFilter As System.Windows.Forms.Panel
  Friend WithEvents ReportSeparator As Janus.Windows.UI.CommandBars.UICommand
  Friend WithEvents cmdReport1 As Janus.Windows.UI.CommandBars.UICommand
  Friend WithEvents cmdReport As Janus.Windows.UI.CommandBars.UICommand
  Friend WithEvents cmdViewAccounts As Janus.Windows.UI.CommandBars.UICommand
  Friend WithEvents cmdViewAccounts1 As Janus.Windows.UI.CommandBars.UICommand
  ''' <summary>
  ''' Protected Friend lets subclasses and code in the same assembly reach the grid directly.
  ''' </summary>
  Protected Friend WithEvents GridEX As CustomizedGridEx
#End Region

  Private originalLayoutSettings As Dictionary(Of String, String)
  Private _loadFields As FieldType()
  Private lastPoint As Point
  Private Const FIELDTYPE_CORE As String = "CoreField"
  Private Const FIELDTYPE_DETAIL As String = "DetailField"
  Private Const FIELDTYPE_TYPE As String = "TypeField"
  Private invisibleLoaded As Boolean
  ''' <summary>
  ''' Nullable Boolean, so besides True and False it can hold Nothing as a third state.
  ''' </summary>
  Private allowDelete As Boolean?
  Friend Const THRESHOLD_QUICK As Integer = 1000

  Private lastPosition As GridPosition
  ''' <summary>
  ''' Also nullable, so Nothing stays distinct from an explicit False.
  ''' </summary>
  Private _needApplyDataSourceW As Boolean?
  Private _needScreenRefresh As Boolean
  Private lastSortKeys As Janus.Windows.GridEX.GridEXSortKey()
  Private lastCurrentItem As Object
  Private mContextMenuColumn As Janus.Windows.GridEX.GridEXColumn
  Private autoShowFieldChooser As Boolean
  Private _disallowSaveSettingsToDb As Boolean
  Private lastLayoutLoaded As String
  Private customColumnsLoaded As Boolean
  Private firstLoad As Boolean
  Private currentForm As DataForm
  ''' <summary>
  ''' Takes a single Object argument and returns nothing.
  ''' </summary>
  Private _selectModeCallback As Action(Of Object)
  Private dictCoreFields As Dictionary(Of String, PropertyInfo)
  Private loadingRowObj As Object
  Private isSelecting As Boolean
  Private _isInitializing As Boolean

End Class
