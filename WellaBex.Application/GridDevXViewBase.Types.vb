' Nested helper types for a grid-based content view, plus an adapter that exposes a grid column
' through a general column interface. A customized grid view swaps the built-in filter editor for
' a modal filter builder and lets the enclosing view hook into it. Row pointers, a reloader, list
' and query wrappers carry grid rows and their backing queries to the rest of the view. A
' comparer, a localizer and an email helper serve the grid's sorting, menus and clickable cells. A
' disposable tracker keeps a nesting count of layout changes on the owning view.
Imports WellaBex.BusinessLayer

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.ComponentModel
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Localization
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData
Imports System.Reflection
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils.Menu
Imports System.Runtime.CompilerServices
Imports WellaBex.WinControls.WinDX.DXFilter
Imports WellaBex.WinControls
Imports DevExpress.Data

Partial Public Class GridDevXViewBase
     Inherits ContentViewControl
    Implements IDragDropObjectsProvider

    ''' <summary>
    ''' Grid view that opens its own filter dialog, lets callers supply filter-popup values through
    ''' a converter, and forwards the dialog's default-operation requests as its own event.
    ''' </summary>
    Public Class CustomizedDevXGridView
        Inherits GridView

#Region "Fields | Properties"


        <DefaultValue("Name")> _
        Public Property PreferredFilterGridFieldName() As String
            Get
                ' A null or empty backing value reads as "Name", so assigning an empty string
                ' restores the default.
                Return If(String.IsNullOrEmpty(_preferredFilterGridFieldName), "Name", _preferredFilterGridFieldName)
            End Get
            Set(ByVal value As String)
                _preferredFilterGridFieldName = value
            End Set
        End Property
#End Region
#Region "Events"
        Public Event GetDefaultOperation As EventHandler(Of GetDefaultOperationEventArgs)

        ''' <summary>
        ''' Relays the filter control's request unchanged, with the filter control as sender, so
        ''' handlers of this view's event can pick the default operation.
        ''' </summary>
        Private Sub OnFilterGetDefaultOperation(ByVal sender As Object, ByVal e As GetDefaultOperationEventArgs)
            RaiseEvent GetDefaultOperation(sender, e)
        End Sub


#End Region

#Region "Methods"

        Protected Overrides Sub OnFilterEditorCreated(ByVal e As DevExpress.XtraGrid.Views.Base.FilterControlEventArgs)
            ' Suppresses the built-in filter editor; the custom dialog below is shown in its place
            ' before the base handler runs.
            e.ShowFilterEditor = False
            Using vfc As New FilterEditor.ViewFilterColumnCollection(Me)
                Using dlg As New DXFilterBuilderForm(New FilterEditor.ViewFilterColumnCollection(Me), Me.GridControl.MenuManager, _
                    Me.GridControl.LookAndFeel, Me, FilterEditor.GridCriteriaHelper.GetFilterColumnByGridColumn(vfc, Nothing))


                    Dim fc As DXFilterControl = dlg.FilterControl
                    fc.SourceControl = Me.GridControl

                    ' Walks up the parent chain to the nearest enclosing GridDevXViewBase, lets it
                    ' hook the filter control, and stops there; without such an ancestor nothing
                    ' is hooked.
                    Dim c As System.Windows.Forms.Control = GridControl.Parent
                    Do While c IsNot Nothing
                        Dim v As GridDevXViewBase = TryCast(c, GridDevXViewBase)
                        If v IsNot Nothing Then
                            v.HookFilterEditorCreated(fc)
                            Exit Do
                        End If
                        c = c.Parent
                    Loop

                    ' With no existing filter, seeds a contains criterion on the preferred field,
                    ' or on the first column when the view has no column with that field name.
                    If fc.FilterCriteria Is Nothing Then
                        If Columns.ColumnByFieldName(Me.PreferredFilterGridFieldName) Is Nothing Then
                            dlg.SetContainsCriteria(Me.Columns(0).FieldName, Nothing)
                        Else
                            dlg.SetContainsCriteria(Me.PreferredFilterGridFieldName, Nothing)
                        End If
                    End If

                    AddHandler fc.GetDefaultOperation, AddressOf OnFilterGetDefaultOperation
                    ' Modal; both the dialog and the column collection are disposed once it
                    ' closes.
                    dlg.ShowDialog(Me.GridControl)
                End Using
            End Using
            MyBase.OnFilterEditorCreated(e)
        End Sub

        Protected Overrides Function GetFilterPopupValues(ByVal column As GridColumn, ByVal showAll As Boolean, ByVal completed As OperationCompleted) As Object()
            If ColumnPopupConverter IsNot Nothing Then
                Dim vals As Object() = ColumnPopupConverter(column)
                ' Converter results are used only when non-null and not a String array at run
                ' time, so an Object() that actually holds a String() still goes to the base
                ' lookup.
                If vals IsNot Nothing AndAlso Not TypeOf (vals) Is String() Then
                    Return vals
                End If

            End If
            Return MyBase.GetFilterPopupValues(column, showAll, completed)
        End Function

#End Region
        Private _preferredFilterGridFieldName As String
        Private Const IndicatorWidthVar As Integer = 24

        Public Sub New()
            ' Fixed row indicator width set on every new view.
            Me.IndicatorWidth = IndicatorWidthVar
        End Sub

        ''' <summary>
        ''' Optional per-column source of filter-popup values; when unset, or when it returns
        ''' Nothing, the base values are used.
        ''' </summary>
        Friend ColumnPopupConverter As Converter(Of DevExpress.XtraGrid.Columns.GridColumn, Object())

    End Class
    ''' <summary>
    ''' Forwards both IListSource members to Source, which must be set before either is read.
    ''' </summary>
    Public Class CachedListSource
        Implements IListSource
        Public Source As IListSource

        Public Function GetList() As System.Collections.IList Implements System.ComponentModel.IListSource.GetList
            Return Source.GetList()
        End Function

        Public ReadOnly Property ContainsListCollection() As Boolean Implements System.ComponentModel.IListSource.ContainsListCollection
            Get
                Return Source.ContainsListCollection
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Points at one grid row and its data item, resolving to a loaded business object where the
    ''' item provides one.
    ''' </summary>
    Protected Friend Structure LinqItem
        Implements IObjectPointer

#Region "Fields"
        Public li As Object
        Public RowHandle As Integer
#End Region

#Region "Properties"


        Public ReadOnly Property Id() As Guid Implements IObjectPointer.Id
            Get
                ' Items that do not implement IHasId, including Nothing, report Guid.Empty.
                Return If(li IsNot Nothing AndAlso TypeOf (li) Is IHasId, _
                          DirectCast(li, IHasId).Id, _
                          Guid.Empty)
            End Get
        End Property

        Public ReadOnly Property HasUnloadedBusinessObject() As Boolean
            Get
                Dim hobo As BusinessLayer.IHasBusinessObject = TryCast(li, BusinessLayer.IHasBusinessObject)
                ' True both when the item has no business-object support at all and when it has
                ' one that is not loaded yet.
                Return hobo Is Nothing OrElse hobo.HasLoadedBusinessObject = False
            End Get
        End Property

        Public ReadOnly Property BusinessObject() As IHasId
            Get
                Dim hobo As BusinessLayer.IHasBusinessObject = TryCast(li, BusinessLayer.IHasBusinessObject)
                Return If(hobo IsNot Nothing, hobo.GetBusinessObject, Nothing)
            End Get
        End Property

        Public Function ResolveObject() As Object
            Dim bo As IHasId = Me.BusinessObject
            ' Prefers the business object and falls back to the raw item, so a result is Nothing
            ' only when both are.
            Return If(bo IsNot Nothing, bo, li)
        End Function
#End Region

#Region "Methods"

        Public Shared ReadOnly Property Empty() As LinqItem
            Get
                ' Default structure: li is Nothing and RowHandle is 0.
                Return New LinqItem()
            End Get
        End Property


#End Region


#Region "Explicit Implementation"

        Public Function Fetch() As IHasId Implements IObjectPointer.Fetch
            Return BusinessObject
        End Function
        Public ReadOnly Property Proxy() As Object Implements IObjectPointer.Proxy
            Get
                Return li
            End Get
        End Property


#End Region


    End Structure
#Region "CustomGridLocalizer"

    Private Class CustomGridLocalizer
        Inherits GridLocalizer

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Function GetLocalizedString(ByVal id As DevExpress.XtraGrid.Localization.GridStringId) As String
            Select Case id
                Case GridStringId.CustomizationCaption
                Case GridStringId.MenuColumnColumnCustomization
                    Return "Field Chooser"
            End Select
            Return MyBase.GetLocalizedString(id)
        End Function
    End Class

#End Region

#Region "CustomColumnComparerT"

    ''' <summary>
    ''' Sorts empty values first, then compares as T, optionally by converting, and otherwise by
    ''' text.
    ''' </summary>
    Private Class CustomColumnComparer(Of T As IComparable(Of T))
        Implements IComparer
        Private _allowChangeType As Boolean

        Public Sub New(ByVal allowChangeType As Boolean)
            Me._allowChangeType = allowChangeType
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare

            Dim xs As String = Nothing, ys As String = Nothing
            ' Nothing, DBNull and values whose text is empty all count as null; two nulls are
            ' equal and a null sorts before any non-null.
            Dim xn As Boolean = IsNull(x, xs), yn As Boolean = IsNull(y, ys)
            If xn Then
                Return If(yn, 0, -1)
            End If
            If yn Then
                Return 1
            End If
            ' Both already T: native comparison, e.g. 3 versus 10 as Integer gives a negative
            ' result.
            If TypeOf (x) Is T AndAlso TypeOf (y) Is T Then
                Return CType(x, T) _
                    .CompareTo(CType(y, T))
            End If
            ' With conversion allowed and T Integer, "10" versus 9 converts to 10 versus 9 and is
            ' positive; without it the text comparison of "10" and "9" is negative. Any conversion
            ' or comparison exception drops through to the text comparison.
            If _allowChangeType Then
                Try
                    Dim rv As Integer = CType(Convert.ChangeType(x, GetType(T)), T) _
                        .CompareTo(CType(Convert.ChangeType(y, GetType(T)), T))
                    Return rv
                Catch
                End Try
            End If
            ' Values that cannot be compared as T, or that fail conversion, are compared by their
            ' text.
            Return String.Compare(xs, ys, StringComparison.CurrentCulture)

        End Function

        ''' <summary>
        ''' Also returns each value's text through s, so Compare converts each value to text only
        ''' once.
        ''' </summary>
        Private Shared Function IsNull(ByVal x As Object, ByRef s As String) As Boolean
            If x Is Nothing OrElse IsDBNull(x) Then
                s = Nothing
                Return True
            End If
            s = x.ToString()
            Return s.Length = 0
        End Function
    End Class

#End Region

#Region "Reloader"

    Partial Private Class Reloader

        Public grid As GridDevXViewBase
        Public items As LinqItem()
        <DebuggerStepThrough()> _
        Public Iterator Function GetLoadedItems() As IEnumerable(Of IObjectPointer)
            For Each li As LinqItem In items
                Yield li
            Next
        End Function
    End Class
#End Region

#Region "QueryWrapper"
    ''' <summary>
    ''' IQueryable wrapper that keeps the original query and a converter, and rebuilds the working
    ''' query on each Refresh.
    ''' </summary>
    Public Class QueryWrapper
        Implements IQueryable
        Private _Source As IQueryable
        Private ReadOnly OrgSource As IQueryable
        Private ReadOnly _converter As Converter(Of IQueryable, IQueryable)
        Private ReadOnly _ctx As System.Data.Linq.DataContext


        Public Property Source() As IQueryable
            Get
                Return _Source
            End Get
            Set(ByVal value As IQueryable)
                _Source = value
            End Set
        End Property

        Public ReadOnly Property ResolveSource() As IQueryable
            Get
                ' Falls back to the original query when Source is Nothing, for example when the
                ' converter returned Nothing.
                Return If(Me.Source, Me.OrgSource)
            End Get
        End Property

        Public ReadOnly Property DataContext() As System.Data.Linq.DataContext
            Get
                Return _ctx
            End Get
        End Property

        Public Sub New(ByVal s As IQueryable, ByVal ctx As System.Data.Linq.DataContext, ByVal c As Converter(Of IQueryable, IQueryable))
            _ctx = ctx
            Me.OrgSource = s
            _converter = c
            ' Runs the converter once during construction, so Source is ready as soon as the
            ' wrapper exists.
            Me.Refresh()
        End Sub

        Public Sub Refresh()
            Try

                ' Clears the data context's cache through its non-public ClearCache method when
                ' that method exists; any failure here, including a Nothing context, is ignored
                ' and the rebuild still runs.
                Dim x As System.Reflection.MethodInfo = Me._ctx.GetType.GetMethod("ClearCache", BindingFlags.Instance Or BindingFlags.NonPublic)
                If x IsNot Nothing Then
                    x.Invoke(Me._ctx, Nothing)
                End If
            Catch
            End Try
            ' Always converts the original query, never the previous result, so repeated refreshes
            ' do not stack conversions.
            Source = _converter(Me.OrgSource)
        End Sub

        Public Property CommandHost() As BusinessLayer.Linq.ILinqCommandHost
        ''' <summary>
        ''' The IQueryable members delegate to Source, not ResolveSource.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
            Return Source.GetEnumerator
        End Function

        Public ReadOnly Property ElementType() As Type Implements IQueryable.ElementType
            Get
                Return Source.ElementType
            End Get
        End Property


        Public ReadOnly Property Expression() As System.Linq.Expressions.Expression Implements IQueryable.Expression
            Get
                Return Source.Expression
            End Get
        End Property


        Public ReadOnly Property Provider() As System.Linq.IQueryProvider Implements IQueryable.Provider
            Get
                Return Source.Provider
            End Get
        End Property
    End Class
#End Region

#Region "EmailHelper"

    Private Structure EmailHelper
        Public RowHandle As Integer
        Public Email As String
        Public View As GridDevXViewBase
        Public TypeID As ObjectTypeID
        ''' <summary>
        ''' Opens a mail to Email linked to the row's contact or lead; when obj is Nothing, the row
        ''' is read from the grid at RowHandle.
        ''' </summary>
        Public Sub DoWork(ByVal obj As Object)
            Dim v As Object = obj
            Dim linkId As Guid = Guid.Empty
            Dim c As String

            If v Is Nothing Then
                v = View.Grid.GetRow(Me.RowHandle)
            End If

            Select Case Me.TypeID
                Case ObjectTypeID.ContactID
                    c = "contact"
                    ' A row without the matching interface leaves the link as Guid.Empty, and the
                    ' mail is still sent.
                    If TypeOf v Is IContactRefObject Then
                        linkId = DirectCast(v, IContactRefObject).ContactId
                    End If


                Case ObjectTypeID.LeadID
                    c = "lead"
                    If TypeOf v Is ILeadSubObject Then
                        linkId = DirectCast(v, ILeadSubObject).LeadID
                    End If


                Case Else
                    ' Any other object type throws here, before a mail is started.
                    Throw New NotImplementedException

            End Select
            WellaBex.Application.ActionHelper.MailTo(Email, c, linkId, Me.View.ParentForm)
        End Sub
    End Structure
#End Region

#Region "LayoutChangeTracker"
    ''' <summary>
    ''' Counts nesting of layout changes on the owning view: construction increments it and Dispose
    ''' decrements it, so nested Using blocks keep the count above zero until the outermost one
    ''' ends.
    ''' </summary>
    Private NotInheritable Class LayoutChangeTracker
        Implements IDisposable
        Private _r As GridDevXViewBase


        Public Sub New(ByVal r As GridDevXViewBase)
            _r = r
            _r.isInLayoutChange += 1
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            _r.isInLayoutChange -= 1
            ' Clamped so an extra Dispose cannot leave the count negative.
            If _r.isInLayoutChange < 0 Then
                _r.isInLayoutChange = 0
            End If
        End Sub


    End Class
#End Region

#Region "Enums"

    Protected Enum ClickableMode
        [Email]
        Url
        Custom
    End Enum

    Protected Enum ColumnFormat
        None = 0
        TimeOfDay = 1
    End Enum
#End Region

#Region "GridSettings"
    Private Structure GridSettings
        Public TopRowIndex As Integer
        Public FocusedRowIndex As Integer
    End Structure
#End Region
End Class

''' <summary>
''' Presents a grid column through IGridColumnAdapter; equality is reference identity of the wrapped
''' column.
''' </summary>
Public Structure DevXGridColumnAdapter
    Implements IGridColumnAdapter
    Implements IEquatable(Of DevExpress.XtraGrid.Columns.GridColumn)




#Region "Fields | Properties"

    Private _col As DevExpress.XtraGrid.Columns.GridColumn


    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is DevXGridColumnAdapter Then
            ' An adapter equals another adapter, or the raw GridColumn, whenever both refer to the
            ' same column instance.
            Return Me.Equals(DirectCast(obj, DevXGridColumnAdapter).Column)
        End If
        Return TypeOf obj Is DevExpress.XtraGrid.Columns.GridColumn AndAlso Me.Equals(DirectCast(obj, DevExpress.XtraGrid.Columns.GridColumn))
    End Function

    Public Sub New(ByVal col As DevExpress.XtraGrid.Columns.GridColumn)
        _col = col
    End Sub

    Public ReadOnly Property Column() As DevExpress.XtraGrid.Columns.GridColumn
        Get
            Return _col
        End Get
    End Property

    Public Property Caption() As String Implements IGridColumnAdapter.Caption
        Get
            Return _col.Caption
        End Get
        Set(ByVal value As String)
            _col.Caption = value
        End Set
    End Property

    Public Property Tag() As Object Implements IGridColumnAdapter.Tag
        Get
            Return _col.Tag
        End Get
        Set(ByVal value As Object)
            _col.Tag = value
        End Set
    End Property

    Public ReadOnly Property FriendlyName() As String Implements IGridColumnAdapter.FriendlyName
        Get
            ' Passes this adapter itself to the application-level lookup.
            Return WellaBexApp.GetColumnFriendlyName(Me)
        End Get
    End Property

    Public ReadOnly Property Key() As String Implements IGridColumnAdapter.Key
        Get
            Return _col.FieldName
        End Get
    End Property
    Public ReadOnly Property DataMember() As String Implements IGridColumnAdapter.DataMember
        Get
            Dim v As String = _col.FieldName
            ' Examples: "CompanyName" becomes "CompanyID", "ContactID" and "valid" stay as they
            ' are since the ID match ignores case, and "Name" or "XName" fail the length test and
            ' become "NameID" and "XNameID".
            If v.EndsWith("Name", StringComparison.InvariantCultureIgnoreCase) AndAlso v.Length > 5 Then
                Return v.Substring(0, v.Length - 4) & "ID"
            ElseIf v.EndsWith("ID", StringComparison.InvariantCultureIgnoreCase) Then
                Return v
            Else
                Return v & "ID"
            End If
        End Get
    End Property

    Public Function NeedReloadRow() As Boolean Implements IGridColumnAdapter.NeedReloadRow
        ' Changes through this adapter never request a row reload.
        Return False
    End Function

    Public ReadOnly Property DataType() As Type Implements IGridColumnAdapter.DataType
        Get
            ' The checks run in order: a PropertyInfo tag wins and is returned as declared, so a
            ' nullable property type stays nullable here.
            If TypeOf (_col.Tag) Is PropertyInfo Then
                Return DirectCast(_col.Tag, PropertyInfo).PropertyType
            End If
            ' Enum-formatted columns report String, because they display text.
            If TypeOf (_col.DisplayFormat.Format) Is EnumFormatter Then
                Return GetType(String)
            End If
            Select Case _col.UnboundType
                Case DevExpress.Data.UnboundColumnType.Boolean
                    Return GetType(Boolean)
                Case DevExpress.Data.UnboundColumnType.DateTime
                    Return GetType(Date)
                Case DevExpress.Data.UnboundColumnType.[Decimal]
                    Return GetType(Decimal)
                Case DevExpress.Data.UnboundColumnType.[Integer]
                    Return GetType(Integer)
                Case DevExpress.Data.UnboundColumnType.[String]
                    Return GetType(String)
                Case Else
                    Try
                        Dim t As Type = _col.ColumnType

                        ' Unwraps Nullable, e.g. a Nullable(Of Date) column reports Date.
                        If t.IsGenericType AndAlso t.GetGenericTypeDefinition Is GetType(System.Nullable(Of )) Then
                            Return t.GetGenericArguments()(0)
                        End If

                        Return t
                    Catch
                        ' Any failure while reading the column type reports String.
                        Return GetType(String)
                    End Try
            End Select
        End Get
    End Property


    Public Property FormatString() As String Implements IGridColumnAdapter.FormatString
        Get
            Return _col.DisplayFormat.FormatString
        End Get
        Set(value As String)
            _col.DisplayFormat.FormatString = value
        End Set
    End Property


#End Region

#Region "Equals"
    Private Overloads Function Equals(ByVal other As GridColumn) As Boolean _
        Implements IEquatable(Of GridColumn).Equals
        Return _col Is other
    End Function
#End Region

End Structure
