Imports System.ComponentModel

''' <summary>
''' Base page for the account and contact category lists: the item grid of ItemsEditorControl
''' plus a box for the display name of the category field (TypeText). Derived pages bind the grid
''' in Rebind and write TypeText in Save, checking it with a validator from
''' CreateFieldNameValidator.
''' </summary>
Public Class TypesEditorControl
    Inherits ItemsEditorControl

    Private ReadOnly _validators As New Container()
    Private _errorProvider As ErrorProvider

    Public Sub New()
        ' The display-name box of the base panel holds the field name here.
        pnlEditDisplayName.Visible = True
    End Sub

    ''' <summary>The display name of the category field, as typed in the box.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TypeText() As String
        Get
            Return txtTypeDisplayName.Text
        End Get
        Set(ByVal value As String)
            txtTypeDisplayName.Text = value
        End Set
    End Property

    Public Sub BindGrid(ByVal dataSource As Object)
        dgvItems.DataSource = dataSource
    End Sub

    ''' <summary>Binds the grid to the current list; derived pages supply it.</summary>
    Protected Overridable Sub Rebind()
    End Sub

    Public Overrides Sub RefreshData()
        Rebind()
    End Sub

    ''' <summary>
    ''' A validator bound to the display-name box, showing its errors next to the box. The caller
    ''' sets its mode and object type.
    ''' </summary>
    Protected Function CreateFieldNameValidator() As FieldNameValidator
        Dim validator As FieldNameValidator = Nothing
        Dim container As IContainer = _validators
        UIUtils.CreateComponent(Of FieldNameValidator)(container, validator)
        validator.Init(txtTypeDisplayName)
        If _errorProvider Is Nothing Then
            _errorProvider = New ErrorProvider(_validators)
            _errorProvider.ContainerControl = Me
        End If
        validator.ErrorProvider = _errorProvider
        Return validator
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            _validators.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
