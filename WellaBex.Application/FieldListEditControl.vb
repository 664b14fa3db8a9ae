Imports WellaBex.CommonData

Partial Public Class FieldListEditControl
    Inherits SafeUserControl


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Reports only UIUtils.IsDevStudio, not the Site-based design flag of the base class.
    ''' </summary>
    Public Shadows ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private mDataSource As CommonData.IDescriptors

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As Object
        Get
            DataSource = mDataSource
        End Get
        Set(ByVal Value As Object)
            ' The same object is accepted again while _isRefreshing is set, so the timer's reread
            ' rebuilds the list. Anything that is not IDescriptors, including DBNull, becomes
            ' Nothing and hides the control.
            If Not (mDataSource Is Value) OrElse _isRefreshing Then
                If TypeOf (Value) Is DBNull Then
                    Value = Nothing
                End If
                If Not TypeOf (Value) Is CommonData.IDescriptors Then
                    Value = Nothing
                End If
                mDataSource = value
                If mDataSource Is Nothing Or mDataSource Is DBNull.Value Then
                    Me.Visible = False
                Else
                    OnDataSourceChanged()
                    Me.Visible = True
                End If
            End If
        End Set
    End Property

    Private Sub InitFieldEditObjects()

    End Sub

    Private Sub OnDataSourceChanged()
        ' Repainting stays off until the Using block ends, so rows do not flicker while being
        ' rebuilt.
        Using (UIUtils.DisableRepaint(Me))
            InitFieldEditObjects()
            Dim fieldIndex As Integer = 0
            Dim addedControlList As Generic.List(Of Control) = New Generic.List(Of Control)

            ' New rows take tab indexes after the highest one among the existing children.
            Dim tabIndex As Integer = 0
            For Each c As Control In Me.Controls
                tabIndex = Math.Max(tabIndex, c.TabIndex)
            Next
            Dim shouldStartTimer As Boolean = False
            ' Fields with an empty FieldId are skipped, and the rest are ordered by SortOrder.
            ' Details is loaded on first use.
            For Each field In (From f In Details Where f.FieldId <> Guid.Empty Order By f.SortOrder)

                If Not field.Enabled Then
                    Continue For
                End If

                ' Values are looked up by FieldId, then by name. A field found neither way is
                ' skipped without using up a row.
                Dim fieldValue As CommonData.IDescriptorInfo =
                    mDataSource.GetItem(field.FieldId)

                If fieldValue Is Nothing Then
                    'this code is only a fix for fields missing from the descriptors... this needs refactoring.
                    'Might need to recreate the whole code.
                    'this code assumes that all the fields will exist in the descriptors collection and
                    'that is not always true.
                    fieldValue = mDataSource.AllElements.Where(Function(x) x.Name = field.Name).FirstOrDefault
                End If

                If fieldValue Is Nothing Then
                    Continue For
                End If

                ' If any value is still loading, the timer is started so the list is read again
                ' later.
                If TypeOf (fieldValue) Is IDetailData AndAlso DirectCast(fieldValue, IDetailData).IsLoading = True Then
                    shouldStartTimer = True
                End If

                Dim editControl As FieldEditControl
                ' Rows are pooled in dictFieldControls and reused by position. The pool only
                ' grows, creating a row here only when slot fieldIndex does not exist yet.
                While dictFieldControls.Count <= fieldIndex

                    editControl = New FieldEditControl()
                    tabIndex += 1
                    editControl.TabIndex = tabIndex
                    addedControlList.Add(editControl)
                    Me.dictFieldControls.Add(editControl)
                End While

                editControl = dictFieldControls(fieldIndex)
                editControl.DataSource = fieldValue
                editControl.Visible = True
                fieldIndex += 1
            Next
            If addedControlList.Count > 0 Then
                Dim controlArray As Control() = addedControlList.ToArray()

                'this logic addresses the situation of adding new objects at runtime.
                'Interestingly enough, if the following array is NOT reversed, the controls are not displayed in the correct order
                Array.Reverse(controlArray)
                Me.Controls.AddRange(controlArray)
            End If

            ' Rows beyond the shown fields are hidden, not removed, so a later rebuild can reuse
            ' them.
            For index As Integer = fieldIndex To Me.dictFieldControls.Count - 1
                Me.dictFieldControls(index).Visible = False
            Next

            If shouldStartTimer Then

                Timer1.Start()
            End If
        End Using

    End Sub

    ''' <summary>
    ''' The detail fields the control edits; each object's control overrides it. A plain control has none.
    ''' </summary>
    Protected Overridable Function GetDetailFields() As CommonData.IDescriptorInfo()
        Return New CommonData.IDescriptorInfo() {}
    End Function

    Private _details() As CommonData.IDescriptorInfo

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Details() As CommonData.IDescriptorInfo()
        Get
            ' A Nothing value makes the next read call GetDetailFields again.
            If _details Is Nothing Then
                _details = GetDetailFields()
            End If
            Return _details
        End Get
        Set(ByVal value As CommonData.IDescriptorInfo())
            _details = value
            If _details IsNot Nothing Then
                InitFieldEditObjects()
            End If
        End Set
    End Property

    Private _isRefreshing As Boolean

    Private dictFieldControls As New Generic.List(Of FieldEditControl)


    ''' <summary>
    ''' Each tick rereads the DataSource binding with _isRefreshing set, forcing a rebuild even for
    ''' the same object. While values are still loading, the rebuild restarts the timer, so polling
    ''' repeats every 500 ms. A reread that throws is logged and retried the same way.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim myBind As Binding = Me.DataBindings("DataSource")
        If (Not (myBind) Is Nothing) Then
            Timer1.Stop()
            Me._isRefreshing = True

            Try
                myBind.ReadValue()
            Catch ex As Exception
                GCF.LogService.Log(ex, "Unable to read data binding")
                Timer1.Start()
            Finally
                Me._isRefreshing = False
            End Try
        End If

    End Sub


End Class
