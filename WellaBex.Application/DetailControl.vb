' Base for detail panels bound to a single data source. Setting DataSource hides the panel when
' there is nothing to show, then calls OnDataSourceChanged, where subclasses call AddBinding to
' bind child controls one way through this control's BindingContext. UpdateBindings later re-reads
' each binding on that shared binding manager so the controls reflect changes in the source.
' Control_Validated can be wired to show IDataErrorInfo messages. Each property setter raises its
' On...Changed hook only when the value actually changes.
Imports Janus.Windows.UI
Imports Janus.Windows.UI.CommandBars
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.Services
Imports WellaBex.BusinessLayer.BusinessObjects

Public Class DetailControl
    Inherits SafeUserControl

#Region " Private Variables "

    Private mDataSource As Object
    ''' <summary>
    ''' Starts True, so a new panel allows editing until told otherwise.
    ''' </summary>
    Private mAllowEdit As Boolean = True
    Private mIsAddNew As Boolean
    Private mUseTabBackground As Boolean


#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' Docked to the top so several detail panels stack vertically in their parent.
        Me.Dock = DockStyle.Top

    End Sub

#End Region

#Region " Public Properties "

    Protected ReadOnly Property BindingDataSourceContext() As System.Windows.Forms.BindingManagerBase
        Get
            ' This is the same manager the controls from AddBinding register with, because they
            ' are given this control's BindingContext.
            Return Me.BindingContext(Me.DataSource)
        End Get
    End Property

    Public Overridable ReadOnly Property FullSize() As Size
        Get
            Return Me.Size
        End Get
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As Object
        Get
            Return mDataSource
        End Get
        Set(ByVal value As Object)
            ' Compared by reference, so assigning the same object again fires no hook.
            If mDataSource IsNot value Then
                mDataSource = value

                ' The panel is hidden for no value, DBNull, a LINQ table or query provider, or a
                ' sequence with no items. Any stops after the first element. Example: an empty
                ' list hides the panel and a one-item list shows it.
                If mDataSource Is Nothing OrElse mDataSource Is DBNull.Value OrElse TypeOf mDataSource Is System.Data.Linq.ITable OrElse TypeOf mDataSource Is System.Linq.IQueryProvider OrElse (TypeOf mDataSource Is System.Collections.IEnumerable AndAlso Not ((CType(mDataSource, System.Collections.IEnumerable)).OfType(Of Object)).Any) Then
                    SetVisible(False)
                Else
                    SetVisible(True)
                End If

                ' Runs whether the panel was hidden or shown, so subclasses rebind even when the
                ' source is empty.
                OnDataSourceChanged()
            End If
        End Set
    End Property

    Private Sub SetVisible(ByVal isVisible As Boolean)
        If Visible <> isVisible Then
            ' Layout is suspended during the toggle and resumed with a forced layout pass.
            Me.SuspendLayout()
            Visible = isVisible
            Me.ResumeLayout(True)
        End If
    End Sub

    Protected Overridable Sub OnDataSourceChanged()
    End Sub

    Public Property AllowEdit() As Boolean
        Get
            Return mAllowEdit
        End Get
        Set(ByVal value As Boolean)
            If mAllowEdit <> value Then
                mAllowEdit = value
                OnAllowEditChanged()
            End If
        End Set
    End Property

    Protected Overridable Sub OnAllowEditChanged()
    End Sub

    Public Property IsAddNew() As Boolean
        Get
            Return mIsAddNew
        End Get
        Set(ByVal value As Boolean)
            If mIsAddNew <> value Then
                mIsAddNew = value
                OnIsAddNewChanged()
            End If
        End Set
    End Property

    Protected Overridable Sub OnIsAddNewChanged()
    End Sub

    Public Property UseTabBackground() As Boolean
        Get
            Return mUseTabBackground
        End Get
        Set(ByVal value As Boolean)
            If mUseTabBackground <> value Then
                mUseTabBackground = value
                OnUseTabBackgroundChanged()
            End If
        End Set
    End Property

    Protected Overridable Sub OnUseTabBackgroundChanged()
    End Sub
#End Region

    Protected Sub AddBinding(ByVal control As Control, ByVal propertyName As String, ByVal dataMember As String)
        Using logger As IInstrumentation = GCF.LogService.GetInstrumentation("DetailControl_AddBinding")
            Dim bn As Binding
            ' Cleared first because subclasses call OnDataSourceChanged again from UpdateControls,
            ' and adding a second binding to the same property would throw.
            control.DataBindings.Clear()
            If IsNothing(Me.mDataSource) Then
                ' With no source the control stays unbound and disabled.
                control.Enabled = False
                Exit Sub
            Else
                control.Enabled = True
            End If
            'Don't bind ITables - will lead to problems
            If Not BizUtils.IsLinqTable(mDataSource) Then
                ' As in DataTabsControl.AddBinding: the control follows the current row of this control's BindingContext.
                control.BindingContext = Me.BindingContext
                bn = control.DataBindings.Add(propertyName, mDataSource, dataMember)
                ' One-way binding: edits in the control are never written back to the data source.
                bn.DataSourceUpdateMode = DataSourceUpdateMode.Never
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Causes all bindings on the DataSource to update
    ''' </summary>
    Public Overridable Sub UpdateBindings()
        Dim ds = Me.DataSource
        If ds Is Nothing Then
            Return
        ElseIf BizUtils.IsLinqTable(ds) Then
            'Keep ITables from creating bindings (and therefore any problems they might create)
            Return
        ElseIf TypeOf (ds) Is System.Collections.IEnumerable Then
            'Then is the DataSource an empty list? If so, exit.
            Dim any As Boolean = False
            Dim temp As Object
            Try
                ' Peeks at a single element to tell an empty list from a filled one. If
                ' enumeration throws, the check is skipped and the refresh still runs.
                For Each temp In CType(ds, System.Collections.IEnumerable)
                    any = True
                    Exit For
                Next
                If Not any Then Return
            Catch
            End Try
        End If

        ' ToArray takes a snapshot so the loop walks a fixed copy. Each binding re-reads its value
        ' from the source, and a failure on one is swallowed so the others still refresh.
        For Each b As Binding In BindingDataSourceContext.Bindings.Cast(Of Binding).ToArray
            Try
                If b.Control IsNot Nothing Then
                    b.ReadValue()
                End If
            Catch ex As Exception
            End Try
        Next b

    End Sub

    'Added to make this a virtual function which allows 
    'children to override it.
    Public Overridable Sub UpdateControls()

    End Sub

    'Make sure empty values are being validated....
    Protected Sub Control_Validated(ByVal sender As Object, ByVal e As EventArgs)
        Dim control As Control = CType(sender, Control)
        For Each b As Binding In control.DataBindings
            Dim bn As Binding = b
            ' Only active bindings are checked. The bound field name is passed to the current
            ' item's IDataErrorInfo indexer to get its message.
            If bn.IsBinding Then
                ' The error text is provided through data source's indexer
                Dim errorText As String = CType(bn.BindingManagerBase.Current, System.ComponentModel.IDataErrorInfo)(bn.BindingMemberInfo.BindingField)
                ' An empty message clears the icon. A non-empty one shows it at the left of the
                ' control and returns focus there.
                Me.errorProvider.SetError(control, errorText)
                Me.errorProvider.SetIconAlignment(control, ErrorIconAlignment.MiddleLeft)
                If Not String.IsNullOrEmpty(errorText) Then
                    control.Focus()
                End If
            End If

        Next
    End Sub
End Class
