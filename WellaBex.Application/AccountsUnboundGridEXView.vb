Imports WellaBex.BusinessLayer

''' <summary>
''' Grid view (Janus GridEX) of the accounts folder. Rows are the folder's accounts; a row opens in
''' AccountsDataForm. While the folder waits for a search, a "do your search" banner stands in
''' place of the grid.
''' </summary>
Public Class AccountsUnboundGridEXView
    Inherits GridEXView
    Implements ISearchResultBanners

    Private ReadOnly lblDoYoursearchBanner As System.Windows.Forms.Label

    Public Sub New()
        lblDoYoursearchBanner = New System.Windows.Forms.Label()
        lblDoYoursearchBanner.Dock = DockStyle.Fill
        lblDoYoursearchBanner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        lblDoYoursearchBanner.Text = "Enter your search to list accounts."
        lblDoYoursearchBanner.Visible = False
        Me.Controls.Add(lblDoYoursearchBanner)
        lblDoYoursearchBanner.BringToFront()
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.AccountID
        End Get
    End Property

    Protected Overrides Function WrapNewDataSource(ByVal obj As IEnumerable(Of Object)) As Object
        ' Items that are not accounts are dropped.
        Return New Accounts(obj.OfType(Of Account)(), False)
    End Function

    Friend Overrides Function GetDataEditForm() As DataForm
        Dim frm As New AccountsDataForm(DataFormMode.Edit)
        frm.Text = "Edit Account"
        Return frm
    End Function

    ''' <summary>The banner and the grid are never visible at the same time.</summary>
    Public Property ShowDoYourSearchBanner() As Boolean Implements ISearchResultBanners.ShowDoYourSearchBanner
        Get
            Return lblDoYoursearchBanner.Visible
        End Get
        Set(ByVal value As Boolean)
            lblDoYoursearchBanner.Visible = value
            GridEX.Visible = Not value
        End Set
    End Property

End Class
