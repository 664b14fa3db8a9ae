' Declares the designer-managed part of a partial grid view control that inherits
' ContentViewControl and implements IDragDropObjectsProvider. It holds the toolbar, rebar, grid,
' filter, panel and timer controls, plus private fields for layout, sorting, selection and loading
' state. Dispose releases the designer's component container before passing control to the base
' class. Declaring the controls WithEvents lets methods of this class handle their events through
' Handles clauses.
#Region " Imports "

Imports System.Reflection
Imports WellaBex.BusinessLayer
Imports DevExpress.XtraGrid.Columns

#End Region

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class GridDevXViewBase
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when disposing is True, so managed components are left
        ' alone on a finalizer call; the Nothing check covers a designer that never created the
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs on every path, after the container is released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Protected WithEvents printDocument As Janus.Windows.GridEX.GridEXPrintDocument
    Protected WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Protected WithEvents tbMainMenu As Janus.Windows.UI.CommandBars.UICommandBar
    Private WithEvents imgToolbar As System.Windows.Forms.ImageList
    Protected WithEvents Separator1 As Janus.Windows.UI.CommandBars.UICommand
    Protected WithEvents tbStandard As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents GridEX As WellaBex.WinControls.WinDX.GridControlWithCustomPainter
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Separator9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCustomizeView2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCustomizeView3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FilterControl1 As DevExpress.XtraEditors.FilterControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnFilter As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' The field type is qualified with GridDevXViewBase, so CustomizedDevXGridView is a type
    ''' nested inside this class.
    ''' </summary>
    Friend WithEvents GridView As GridDevXViewBase.CustomizedDevXGridView
    Friend WithEvents tmrSaveSettings As System.Windows.Forms.Timer
    Friend WithEvents cmdResetView1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdResetView As Janus.Windows.UI.CommandBars.UICommand

#Region " Private Members Variables "

    Private originalLayoutSettings As Dictionary(Of String, String)

    Private isInDataBinding As Boolean

    Private invisibleLoaded As Boolean

#End Region

#Region "First Phase"

    ''' <summary>
    ''' Nullable, so besides True and False it can also hold Nothing.
    ''' </summary>
    Private allowDelete As Boolean?

    Private _cachedListSource As CachedListSource

#End Region

#Region "FirstLoad"

    ''' <summary>
    ''' Dim at class level makes this field Private.
    ''' </summary>
    Dim firstSelected As Boolean
    ''' <summary>
    ''' Friend Const, so code anywhere in this assembly can read the value 1000 without an instance.
    ''' </summary>
    Friend Const THRESHOLD_QUICK As Integer = 1000

    Private _needApplyDataSourceW As Boolean?
    Private _needScreenRefresh As Boolean

    ''' <summary>
    ''' An array of sort descriptors, so it can hold several sort columns in order.
    ''' </summary>
    Private lastSortKeys As DevExpress.XtraGrid.Columns.GridColumnSortInfo()
    Private lastCurrentItem As Object

#End Region

    Private mContextMenuColumn As DevExpress.XtraGrid.Columns.GridColumn
    Private autoShowFieldChooser As Boolean

#Region "Custom Columns"

#End Region

#Region "Removed Columns"

    Private removedColumns As List(Of String)

#End Region

#Region "Clickable Links"

#End Region

    Private customColumnsLoaded As Boolean
    Private firstLoad As Boolean

#Region " SelectRow "

    Private currentForm As DataForm
    Private dictCoreFields As Dictionary(Of String, PropertyInfo)

#End Region

#Region "Deferred"

    Private loadingRowObj As Object

#End Region

#Region "Selection"

    Private isSelecting As Boolean

#End Region

    ''' <summary>
    ''' The ? suffix works only on value types, so GridSettings must be a Structure, and the field
    ''' can be Nothing.
    ''' </summary>
    Dim savedGridSettings As GridSettings?

    Private _settingsLoaded As String
    Private noDelayLoading As Boolean

    Private _queryWrapper As QueryWrapper
    Private gridViewRowCount As Integer

    ''' <summary>
    ''' Unlike the Boolean flags around it, this is an Integer, so it can hold a count and not only
    ''' on or off.
    ''' </summary>
    Private isInLayoutChange As Integer
    Private inRowLoaded As Boolean

End Class
