' Lists sales in a grid. New sales are started from the object currently shown around the page,
' and the page builds their edit form. The sale rep is set from WellaBexApp.UserId. Account and
' contact come from the current content item, which can be a contact, an account or another
' account-referencing object. Clicks on grid links open a mail action for addresses or the shell
' for web links.
Imports System

Imports Janus.Windows.GridEX
Imports WellaBex.WinControls
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class SalesDataTabPageControl
    Inherits DataTabPageControl

    Enum Mode
        Account
        Contact
    End Enum

    Sub New()
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

    End Sub

    Public Sub ShowColumns(ByVal mode As Mode)
        ' Account mode changes nothing, and only Contact mode hides the contact name column.
        Select Case mode
            Case SalesDataTabPageControl.Mode.Contact
                Me.GridEX.RootTable.Columns("ContactName").Visible = False
        End Select
    End Sub

    Protected Overrides ReadOnly Property OwnObjectTypeID() As ObjectTypeID
        Get
            Return ObjectTypeID.SaleID
        End Get
    End Property

    Protected Overrides ReadOnly Property ParentObjectTypeID() As ObjectTypeID
        Get
            Return ObjectTypeID.Unknown
        End Get
    End Property

    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, ByVal obj As Object) As DataForm

        Dim salesForm As New SalesDataForm(mode)
        ' Every mode other than Edit is titled as a new sale.
        If mode = DataFormMode.Edit Then
            salesForm.Text = "Edit Sales"
        Else
            salesForm.Text = "New Sale"
        End If

        salesForm.UpdateAccountContactComboSelectors(UIUtils.GetCurrentContentItem(Me))

        Return salesForm


    End Function

    Public Property ShowCommission() As Boolean
        Get
            Return Me.GridEX.RootTable.Columns("TotalCommission").Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.GridEX.RootTable.Columns("TotalCommission").Visible = Value
        End Set
    End Property

    Friend Overrides Function GetNewItem() As ICslaTransition
        Dim SaleItem As Sale
        SaleItem = Sale.NewSale
        SaleItem.IsInteractive = True

        SaleItem.SaleRepID = WellaBexApp.UserId

        Dim currentContentItem = UIUtils.GetCurrentContentItem(Me)


        If Not IsNothing(currentContentItem) Then

            ' Contact is tested before IAccountRefObject. A Contact that also implements that
            ' interface therefore takes this branch and gets both account and contact set.
            If TypeOf currentContentItem Is Contact Then

                With CType(currentContentItem, Contact)
                    SaleItem.AccountId = .AccountId
                    SaleItem.UpdateContact(CType(currentContentItem, IContactObject))
                End With
            ElseIf TypeOf currentContentItem Is IAccountRefObject Then
                SaleItem.AccountId = (CType(currentContentItem, IAccountRefObject)).AccountId

                If TypeOf currentContentItem Is Account Then
                    ' FirstOrDefault yields Nothing when the account has no contacts.
                    SaleItem.UpdateContact(CType(currentContentItem, Account).Contacts.FirstOrDefault)
                End If
            End If
        End If

        Return SaleItem
    End Function

    Private Sub GridEX_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked
        ' The clicked column's value is read from the current row. Nothing or blank text does
        ' nothing.
        Dim value = Me.GridEX.CurrentRow.Cells(e.Column.Key).Value
        If value IsNot Nothing Then
            Dim linkText = value.ToString.Trim()
            If linkText.Length.Equals(0) Then
                Return
            End If
            If linkText.Contains("@") Then
                ActionHelper.MailTo(linkText, "sale", DirectCast(CurrentObject, IHasId).Id, DirectCast(Me.ParentForm, Control))
            Else
                Dim url As String
                If linkText.StartsWith("http://", StringComparison.InvariantCultureIgnoreCase) OrElse _
                 linkText.StartsWith("https://", StringComparison.CurrentCultureIgnoreCase) Then
                    url = linkText
                ElseIf linkText.StartsWith("www.", StringComparison.InvariantCultureIgnoreCase) Then
                    url = String.Concat("http://", linkText)
                Else
                    url = Nothing
                End If
                If (Not String.IsNullOrEmpty(url)) Then
                    WellaBexApp.MainForm.StartShellEx(url)
                End If
            End If
        End If
    End Sub
End Class
