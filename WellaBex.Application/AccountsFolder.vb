' Defines the Accounts folder in two variants that differ only in the grid view type they return
' and the Boolean they pass to AccountsDataProvider. The shared base class sets the folder's
' names, icons and features, and supplies the search criteria type, the object type ID and the
' details and tabs control types. It also runs the add-new flow: a modal dialog edits a fresh
' Account, and the account reaches the folder's data provider only when the user confirms.
Imports WellaBex.BusinessLayer
Imports System.Threading.Thread

Public Class AccountsFolder
    Inherits AccountsFolderBase

    Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
        Select Case viewType
            Case ContentViewType.GridView
                Return GetType(AccountsUnboundGridEXView)
        End Select
        Return MyBase.GetTypeOfView(viewType)
    End Function

    Protected Overrides Function CreateDataProvider() As DataProvider
        ' The False flag is the only difference from AccountsFolderDevX's provider, which passes
        ' True.
        Return New AccountsDataProvider(False)
    End Function

End Class

Public Class AccountsFolderDevX
    Inherits AccountsFolderBase

    Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
        Select Case viewType
            Case ContentViewType.GridView
                ' The DevX variant is the only one here that maps GridView to
                ' AccountsDevXGridView; other view types fall through to the base lookup.
                Return GetType(AccountsDevXGridView)
        End Select
        Return MyBase.GetTypeOfView(viewType)
    End Function

    Protected Overrides Function CreateDataProvider() As DataProvider
        Return New AccountsDataProvider(True)
    End Function

End Class

Public MustInherit Class AccountsFolderBase
    Inherits ApplicationFolder(Of AccountsDataProvider, Account)
    Const cFolderName = "Accounts"
    Const cItemName = "Account"

    ''' <summary>
    ''' InitializeControls runs last, so it sees every name, load mode, icon and feature value set
    ''' above.
    ''' </summary>
    Public Sub New()
        mFolderName = cFolderName
        mItemName = cItemName
        mLoadMode = FolderLoadMode.Always
        ImageIndex = MainForm.AccountsImageIndex
        ItemImageIndex = MainForm.AccountsImageIndex
        LargeImageIndex = MainForm.AccountsLargeImageIndex
        ' The flags are combined with a bitwise Or. Unlike Action Plans, MultipleViews is absent
        ' and TabsPanel is present, which is why GetTabsControlType is overridden below.
        mSupportedFeatures = FolderFeatures.DetailsPanel Or FolderFeatures.NewItem Or FolderFeatures.TabsPanel
        InitializeControls()
    End Sub

    Public Overrides Function ListCritCreate() As BusinessLayer.ListCritBase
        Return New FindAccountsCriteria
    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.AccountID
        End Get
    End Property

    Protected Overrides Function GetTypeOfView(ByVal viewType As ContentViewType) As System.Type
        Select Case viewType
            Case ContentViewType.GridView
                Return GetType(AccountsUnboundGridEXView)
        End Select
        Return MyBase.GetTypeOfView(viewType)
    End Function

    ''' <summary>
    ''' The new account is marked interactive and bound to the dialog through a UiBindHost that
    ''' lives until the end of the method. The dialog is disposed before the result is acted on. On
    ''' OK the account is appended to the provider and True is returned; on cancel it is simply
    ''' dropped and False is returned.
    ''' </summary>
    Public Overrides Function AddNew(ByVal parentFrm As Form) As Boolean
        Dim t As Account = BusinessLayer.Account.NewAccount()
        t.IsInteractive = True
        Using bindHost As New BusinessLayer.UiBindHost
            Dim res As Boolean
            Using dlg = New AccountsDataForm(DataFormMode.AddNew)
                dlg.UIBindHost = bindHost
                dlg.Text = "New Account"
                dlg.DataSource = t
                ' Focus is requested before ShowDialog so the account field is active when the
                ' dialog opens.
                dlg.AccountMainDataControl1.txtAccount.Focus()
                res = (dlg.ShowDialog(parentFrm) = DialogResult.OK)
            End Using
            If res Then
                AppendToDataProvider(t)
                Return True
            End If
        End Using
        Return False
    End Function

    Protected Overrides ReadOnly Property GetDetailsControlType() As System.Type
        Get
            Return (GetType(AccountDetailControl))
        End Get
    End Property

    Protected Overrides ReadOnly Property GetTabsControlType() As System.Type
        Get
            Return (GetType(AccountDataTabsControl))
        End Get
    End Property
End Class
