' Lists the branches (sites) of one account in a grid tab page, filling in the hooks of the shared
' DataTabPageControl base. It declares Account as the parent object type and Branch as its own
' type, and asks for an owner check on object access. It builds a BranchesDataForm that shows the
' account name held in AccountName. It creates new items through the bound Branches collection. It
' stops deletion when any primary branch is selected, and it shows each column's null text for
' blank names.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class BranchesDataTabPageControl
    Inherits DataTabPageControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides ReadOnly Property ParentObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return ObjectTypeID.AccountID
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return ObjectTypeID.BranchID
        End Get
    End Property

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            ' Each read builds a new parameters object with only CheckOwner set.
            Dim parameters = New CheckObjectAccessParameters
            With parameters
                .CheckOwner = True
            End With
            Return parameters
        End Get
    End Property

    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm
        Dim branchDataForm = New BranchesDataForm(mode)
        ' The form shows whatever _accountName holds when it is built, so AccountName must be set
        ' first or the text box stays empty.
        branchDataForm.BranchDataControl1.txtAccountName.Text = _accountName
        If mode = DataFormMode.Edit Then
            branchDataForm.Text = "Edit Sites"
        Else
            ' Every mode other than Edit gets the "New Site" caption.
            branchDataForm.Text = "New Site"
        End If

        Return branchDataForm
    End Function

    Friend Overrides Function GetNewItem() As ICslaTransition
        ' DataSource must be a Branches collection; any other type makes DirectCast throw
        ' InvalidCastException.
        Dim collection = DirectCast(Me.DataSource, Branches)
        Return collection.CreateNew()
    End Function

    Protected Overrides Function Delete() As Boolean
        ' The whole selection is checked before anything is deleted: if three rows are selected
        ' and only the third is primary, the warning appears and none of them is deleted.
        For i = 0 To GridEX.SelectedItems.Count - 1
            Dim row = GridEX.SelectedItems(i).GetRow()
            If row IsNot Nothing AndAlso DirectCast(row.DataRow, Branch).Primary Then
                WellaBexApp.ShowWarning("You cannot delete a primary branch.")
                Return False
            End If
        Next
        Return MyBase.Delete()
    End Function


    Private _accountName As String = String.Empty

    Public Property AccountName() As String
        Get
            Return _accountName
        End Get
        Set(ByVal value As String)
            _accountName = value
        End Set
    End Property

    Private Sub GridEX_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.FormattingRow

    End Sub

    Private Sub GridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        Dim cell = e.Row.Cells("Name")
        ' IsNullOrWhiteSpace covers Nothing, "" and blanks alike, so each of them shows the
        ' column's NullText instead.
        If String.IsNullOrWhiteSpace(CStr(cell.Value)) Then
            cell.Value = cell.Column.NullText
        End If

    End Sub

End Class
