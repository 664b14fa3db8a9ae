''' <summary>
''' Shows one field as a name label beside an editor bound to that field's value. Setting DataSource
''' to a different object casts it to IExtendedField, shows the field name and sets up the editor
''' from the field info. The editor is then rebound to the FieldValue member or to Data, depending
''' on ConnectionManager.CustomFieldsExplicit; setting the same object again does nothing. The
''' control docks to the top so rows stack, and on load it joins the main form's visual style
''' manager when a main form exists. RefreshData and UpdateBindings reread values from the source
''' into the bound controls.
''' </summary>
Public Class FieldEditControl
    Inherits SafeUserControl
    Implements IRefreshable

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Dock = System.Windows.Forms.DockStyle.Top
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        If WellaBexApp.MainForm IsNot Nothing Then
            WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
        End If
    End Sub

    Private mDataSource As Object

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As Object
        Get
            DataSource = mDataSource
        End Get
        Set(ByVal Value As Object)
            If mDataSource Is Value Then Exit Property
            mDataSource = Value
            OnDataSourceChanged()
        End Set
    End Property

    Protected Overridable Sub OnDataSourceChanged()
        Dim itm As WellaBex.CommonData.IExtendedDescriptorInfo = DirectCast(mDataSource, CommonData.IExtendedField).FieldInfo
        Me.lblFieldName.Text = itm.Name
        txtFieldValue.Init(itm)

        If BusinessLayer.ConnectionManager.CustomFieldsExplicit Then
            AddBinding(txtFieldValue, "FieldValue", "FieldValue")
        Else
            AddBinding(txtFieldValue, "Value", "Data")
        End If
    End Sub

    Public Sub RefreshData() Implements IRefreshable.RefreshData

        For Each b As System.Windows.Forms.Binding In txtFieldValue.DataBindings
            b.ReadValue()
        Next

    End Sub

    Protected Sub AddBinding(ByVal control As System.Windows.Forms.Control, ByVal propertyName As String, ByVal dataMember As String)


        control.DataBindings.Clear()

        If IsNothing(mDataSource) Then
            control.Enabled = False
            Return
        End If

        control.DataBindings.Add(propertyName, mDataSource, dataMember)

    End Sub

    Protected ReadOnly Property BindingDataSourceContext() As BindingManagerBase
        Get
            Return BindingContext(DataSource)
        End Get
    End Property

    Public Overridable Sub UpdateBindings()

        Dim binding As Binding
        For Each binding In BindingDataSourceContext.Bindings
            binding.ReadValue()
        Next

    End Sub

End Class
