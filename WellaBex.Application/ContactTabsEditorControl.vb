Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' Editor for contact tabs (dictionary editor). Add, edit and delete save straight away; Cancel
''' puts the tabs back as they were when the control was built.
''' </summary>
Public Class ContactTabsEditorControl
    Inherits CustomTabsEditorControl

    ''' <summary>The tab list as it stood when the editor opened; read by Cancel.</summary>
    Private _oldTabList As ContactTabList

    Private Sub BindTabs()
        BindGrid(ContactTabList.GetTabList())
    End Sub

    Public Sub New()
        If Not Me.DesignMode Then
            _oldTabList = ContactTabList.GetTabList()
            BindTabs()
        End If
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ContactTab.DeleteContactTab(DirectCast(obj, ContactTabInfo).Id)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        ' Rebound even when the delete fails, so the grid shows what the store holds.
        BindTabs()
    End Sub

    Private Shared Function CreateCustomTabForm() As CreateCustomTabForm
        Dim f As New CreateCustomTabForm()
        f.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        f.NameValidator.Init(ObjectTypeID.ContactTabId)
        Return f
    End Function

    Public Overrides Sub AddNew()
        Dim tab As ContactTab = ContactTab.NewContactTab()
        Using f As CreateCustomTabForm = CreateCustomTabForm()
            f.Text = "New Tab"
            f.Tab = tab
            If f.ShowDialog() = DialogResult.OK Then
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
            Dim tab As ContactTab = ContactTab.GetContactTab(DirectCast(obj, ContactTabInfo).Id)
            f.NameValidator.ValueId = tab.TabId
            f.TabName = tab.Name
            f.Columns = tab.Columns
            f.Tab = tab
            If f.ShowDialog() = DialogResult.OK Then
                tab.Name = f.TabName
                tab.Columns = f.Columns
                tab.Save()
                BindTabs()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Tabs that existed at open get their snapshot name and columns back, tabs added since are
    ''' deleted, and tabs deleted since are recreated under their old id.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim tabList As ContactTabList = ContactTabList.GetTabList()
        For Each tabInfo As ContactTabInfo In tabList
            If _oldTabList.Contains(tabInfo.Id) Then
                Dim oldTabInfo As ContactTabInfo = _oldTabList.First(Function(x) x.Id = tabInfo.Id)
                Dim tab As ContactTab = ContactTab.GetContactTab(tabInfo.Id)
                tab.Name = oldTabInfo.Name
                tab.Columns = oldTabInfo.Columns
                tab.Column2 = oldTabInfo.Column2
                tab.Save()
            Else
                ContactTab.DeleteContactTab(tabInfo.Id)
            End If
        Next
        For Each oldTabInfo As ContactTabInfo In _oldTabList
            If Not tabList.Contains(oldTabInfo.Id) Then
                Dim newTab As ContactTab = ContactTab.NewContactTab()
                newTab.TabId = oldTabInfo.Id
                newTab.Name = oldTabInfo.Name
                newTab.Columns = oldTabInfo.Columns
                newTab.Column2 = oldTabInfo.Column2
                newTab.Save()
            End If
        Next
    End Sub

End Class
