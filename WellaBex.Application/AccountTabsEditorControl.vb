' Account tabs are edited in a grid. Add, edit and delete are written to storage at once through
' AccountTab, and each one is followed by a grid rebind. A snapshot of the tab list, taken in the
' constructor, lets Cancel roll storage back to how it was when the control opened. Add and edit
' share one dialog whose name validator works against account tab values.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class AccountTabsEditorControl
    Inherits CustomTabsEditorControl

    ''' <summary>
    ''' Snapshot of the tabs at construction. It stays Nothing in design mode or if the load failed,
    ''' and in that case Cancel does nothing.
    ''' </summary>
    Private _oldTabList As AccountTabList

    Private Sub BindTabs()
        BindGrid(AccountTabList.GetTabList)
    End Sub

    Public Sub New()
        Try
            If Not DesignMode Then
                _oldTabList = AccountTabList.GetTabList()
                BindTabs()
            End If
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A failed delete is shown to the user rather than thrown, and the grid is rebound either way
    ''' so it reflects what storage holds.
    ''' </summary>
    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            AccountTab.DeleteAccountTab(DirectCast(obj, AccountTabInfo).TabId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindTabs()
    End Sub

    Private Shared Function CreateCustomTabForm() As CreateCustomTabForm
        Dim f As New CreateCustomTabForm()
        f.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        f.NameValidator.Init(ObjectTypeID.AccountTabID)
        Return f
    End Function

    Public Overrides Sub AddNew()
        Dim tab As AccountTab = AccountTab.NewAccountTab()

        Using f As CreateCustomTabForm = CreateCustomTabForm()
            f.Text = "New Tab"
            f.Tab = tab

            If f.ShowDialog = DialogResult.OK Then

                tab.Name = f.TabName
                tab.Columns = f.Columns
                tab.Save()

                BindTabs()
            End If
        End Using

    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using f As CreateCustomTabForm = CreateCustomTabForm()
            f.Text = "Edit Tab"
            Dim tab As AccountTab = AccountTab.GetAccountTab(DirectCast(obj, AccountTabInfo).TabId)
            ' Gives the validator the ID of the tab being edited, alongside its current name and
            ' columns.
            f.NameValidator.ValueId = tab.ID
            f.TabName = tab.Name
            f.Columns = tab.Columns
            f.Tab = tab

            If f.ShowDialog = DialogResult.OK Then

                tab.Name = f.TabName
                tab.Columns = f.Columns
                tab.Save()

                BindTabs()
            End If
        End Using
    End Sub

    Public Overrides Sub Cancel()
        If _oldTabList Is Nothing Then Exit Sub
        Dim tabList As AccountTabList = AccountTabList.GetTabList()

        ' Tabs that existed in the snapshot get their old name and both column values back, and
        ' tabs added since are deleted.
        For Each tabInfo As AccountTabInfo In tabList
            If _oldTabList.Contains(tabInfo.TabId) Then
                Dim tab As AccountTab = AccountTab.GetAccountTab(tabInfo.TabId)
                Dim oldTab As AccountTabInfo = _oldTabList.GetItem(tabInfo.TabId)
                tab.Name = oldTab.Name
                tab.Columns = oldTab.Columns
                tab.Column2 = oldTab.Column2
                tab.Save()
            Else
                AccountTab.DeleteAccountTab(tabInfo.TabId)
            End If
        Next

        ' Tabs deleted since the snapshot are recreated with their original TabId, so they come
        ' back under the same identity.
        For Each oldTabInfo As AccountTabInfo In _oldTabList
            If Not tabList.Contains(oldTabInfo.TabId) Then
                Dim newTab As AccountTab = AccountTab.NewAccountTab()
                newTab.TabId = oldTabInfo.TabId
                newTab.Name = oldTabInfo.Name
                newTab.Columns = oldTabInfo.Columns
                newTab.Column2 = oldTabInfo.Column2
                newTab.Save()
            End If
        Next
    End Sub

End Class
