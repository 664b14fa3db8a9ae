' Edits the list of opportunity tabs, each with a name and a Columns value, and can undo all
' changes made while the control is open. The constructor snapshots the tab list and binds the
' grid. AddNew, Edit and Delete save immediately and rebind. Cancel rereads the list and restores
' it from the snapshot by TabId.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class OpportunityTabsEditorControl
    Inherits CustomTabsEditorControl

    ''' <summary>
    ''' Filled once in the constructor and read only by Cancel.
    ''' </summary>
    Private _oldTabList As OpportunityTabList

    Private Sub BindTabs()
        ' Reads the tab list fresh on every call and hands it to the base grid.
        BindGrid(OpportunityTabList.GetTabList)
    End Sub

    Public Sub New()
        If Not Me.DesignMode Then
            _oldTabList = OpportunityTabList.GetTabList
            BindTabs()
        End If
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            OpportunityTab.DeleteOpportunityTab(CType(obj, OpportunityTabInfo).TabId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindTabs()
    End Sub

    Private Shared Function CreateCustomTabForm() As CreateCustomTabForm
        Dim customTabFrm = New CreateCustomTabForm
        ' Each new form gets its validator set up for opportunity tabs before it is returned. Edit
        ' additionally sets ValueId.
        customTabFrm.NameValidator.Init(ObjectTypeID.OpportunityTabId)
        customTabFrm.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        Return customTabFrm
    End Function

    Public Overrides Sub AddNew()
        Dim tab = OpportunityTab.NewOpportunityTab
        Using customTabFrm = CreateCustomTabForm()
            customTabFrm.Text = "New Tab"
            ' The unsaved tab is handed to the form before it is shown. Only Name and Columns are
            ' copied back from the form on OK.
            customTabFrm.Tab = tab
            If customTabFrm.ShowDialog = DialogResult.OK Then
                tab.Name = customTabFrm.TabName
                tab.Columns = customTabFrm.Columns
                tab.Save()
                BindTabs()
            End If
        End Using
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using customTabFrm = CreateCustomTabForm()
            customTabFrm.Text = "Edit Tab"
            Dim tab As OpportunityTab = OpportunityTab.GetOpportunityTab(CType(obj, OpportunityTabInfo).TabId)
            ' The form fields are filled from the stored tab before the dialog opens. Any result
            ' other than OK leaves the tab unsaved.
            customTabFrm.NameValidator.ValueId = tab.TabId
            customTabFrm.TabName = tab.Name
            customTabFrm.Columns = tab.Columns
            customTabFrm.Tab = tab

            If customTabFrm.ShowDialog = DialogResult.OK Then
                tab.Name = customTabFrm.TabName
                tab.Columns = customTabFrm.Columns
                tab.Save()
                BindTabs()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' This runs in two passes. Tabs in both lists get their snapshot values back, including Column2, which the
    ''' forms never set. Tabs that exist only now are deleted. Tabs that exist only in the snapshot
    ''' are recreated under their original TabId.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim tabList As OpportunityTabList = OpportunityTabList.GetTabList
        For Each tabInfo As OpportunityTabInfo In tabList
            If _oldTabList.Contains(tabInfo.TabId) Then
                Dim tab As OpportunityTab = OpportunityTab.GetOpportunityTab(tabInfo.TabId)
                ' GetItem looks up the snapshot entry by TabId, and Contains has just confirmed
                ' that the entry exists.
                Dim oldtab As OpportunityTabInfo = _oldTabList.GetItem(tabInfo.TabId)
                tab.Name = oldtab.Name
                tab.Columns = oldtab.Columns
                tab.Column2 = oldtab.Column2
                tab.Save()
            Else
                OpportunityTab.DeleteOpportunityTab(tabInfo.TabId)
            End If
        Next

        For Each tabInfo As OpportunityTabInfo In _oldTabList
            If Not tabList.Contains(tabInfo.TabId) Then
                Dim tab As OpportunityTab = OpportunityTab.NewOpportunityTab

                tab.TabId = tabInfo.TabId
                tab.Name = tabInfo.Name
                tab.Columns = tabInfo.Columns
                tab.Column2 = tabInfo.Column2
                tab.Save()
            End If
        Next
    End Sub


End Class
