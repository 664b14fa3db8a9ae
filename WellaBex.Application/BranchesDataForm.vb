''' <summary>
''' Edits a branch record by binding the text boxes of BranchDataControl1 to the data source's Name,
''' Phone, address, City, State and Zipcode fields, and enables or disables that control when the
''' base form calls UpdateEditable.
''' </summary>
Public Class BranchesDataForm


    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Size = New Size(400, 250)
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()
        AddBinding(BranchDataControl1.txtName, "Text", "Name")
        AddBinding(BranchDataControl1.txtPhone, "Text", "Phone")
        AddBinding(BranchDataControl1.txtAddress1, "Text", "Address1")
        AddBinding(BranchDataControl1.txtAddress2, "Text", "Address2")
        AddBinding(BranchDataControl1.txtCity, "Text", "City")
        AddBinding(BranchDataControl1.txtState, "Text", "State")
        AddBinding(BranchDataControl1.txtZip, "Text", "Zipcode")

    End Sub

    Protected Overrides ReadOnly Property CloseBottomPane As System.Nullable(Of Boolean)
        Get
            ' This always returns True and never Nothing.
            Return True
        End Get
    End Property

    Protected Overrides Sub UpdateEditable(ByVal isEditable As Boolean)
        BranchDataControl1.Enabled = isEditable
    End Sub
End Class
