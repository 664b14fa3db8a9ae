' Edit form for an attachment's title and path, bound to text boxes inside the attachment control.
' The path stays editable only for new items or items that are not transition objects. Enabling
' and validation are handed to that control.
Imports WellaBex.BusinessLayer.BusinessObjects

Public Class AttachmentsDataForm
    Inherits WellaBex.Application.DataForm

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        'This allows us to define custom form sizes
        'DataForm could be adjusted to take in account size modifications
        Me.InitializeComponent()
        ' Set after InitializeComponent, so this size replaces any size the designer code assigns.
        MyClass.Size = New System.Drawing.Size(400, 250)
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()
        MyBase.AddBinding(Me.AttachmentDataControl1.txtTitle, "Text", "Title")
        MyBase.AddBinding(Me.AttachmentDataControl1.txtPath, "Text", "Path")

        Dim item = TryCast(Me.CurrentItem, BusinessLayer.ICslaTransition)
        ' TryCast yields Nothing when the item lacks the interface, so the path stays editable; an
        ' existing saved item (IsNew False) locks it.
        Me.AttachmentDataControl1.EnableChangePath = (item Is Nothing OrElse item.IsNew)
    End Sub

    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        Me.AttachmentDataControl1.Enabled = isEditable
    End Sub

    Public Overrides Function ValidateData() As Boolean
        Return Me.AttachmentDataControl1.ValidatePath()
    End Function

    Protected Overrides ReadOnly Property CloseBottomPane() As Boolean?
        Get
            Return True
        End Get
    End Property
End Class
