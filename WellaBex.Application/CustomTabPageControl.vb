' A grid-based tab page that lists custom tab data rows for one object and tab, and lets the user
' add or edit them in a dialog. SetFilter stores the object and tab ids and limits the grid to
' matching rows. AddNew later stamps those stored ids onto new items, so SetFilter must run before
' adding. AddNew and EditInternal both build their dialog inputs through CreateTabItemControls,
' then write the dialog's DataList back and save. GridEX_LoadingRow and CreateTabItemControls
' share one lookup rule: match a data item by field id first, then by the column key's id.
Partial Public Class CustomTabPageControl

    Protected Overrides ReadOnly Property CheckObjectAccessParameters As CheckObjectAccessParameters
        Get
            ' A new parameters object is built on every read, with the owner check turned on.
            Dim params = New CheckObjectAccessParameters()
            With params
                .CheckOwner = True
            End With
            Return params
        End Get
    End Property

#Region " Custom Data Columns "

    ''' <summary>
    ''' Column1 to Column3 map onto the grid columns keyed "Data1" to "Data3". Setting one writes
    ''' both the caption and the header tooltip, so the two stay equal.
    ''' </summary>
    Public Property Column1 As String
        Get
            Return Me.GridEX.CurrentTable.Columns("Data1").Caption
        End Get
        Set(ByVal value As String)
            Me.GridEX.CurrentTable.Columns("Data1").Caption = value
            Me.GridEX.CurrentTable.Columns("Data1").HeaderToolTip = value
        End Set
    End Property

    Public Property Column2 As String
        Get
            Return Me.GridEX.CurrentTable.Columns("Data2").Caption
        End Get
        Set(ByVal value As String)
            Me.GridEX.CurrentTable.Columns("Data2").Caption = value
            Me.GridEX.CurrentTable.Columns("Data2").HeaderToolTip = value
        End Set
    End Property

    Public Property Column3 As String
        Get
            Return Me.GridEX.CurrentTable.Columns("Data3").Caption
        End Get
        Set(ByVal value As String)
            Me.GridEX.CurrentTable.Columns("Data3").Caption = value
            Me.GridEX.CurrentTable.Columns("Data3").HeaderToolTip = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' These ids stay Guid.Empty until SetFilter runs. AddNew copies them onto each new item.
    ''' </summary>
    Private _tabId As Guid = Guid.Empty
    Private _objectId As Guid = Guid.Empty

    Public Sub SetFilter(ByVal objectId As Guid, ByVal tabId As Guid)
        _tabId = tabId
        _objectId = objectId

        ' Apply filters to gridex
        Dim filter1 = New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX.CurrentTable.Columns("TabId"), Janus.Windows.GridEX.ConditionOperator.Equal, tabId)
        Dim filter2 = New Janus.Windows.GridEX.GridEXFilterCondition(Me.GridEX.CurrentTable.Columns("ObjectId"), Janus.Windows.GridEX.ConditionOperator.Equal, objectId)
        ' This makes filter1 a compound condition, TabId = tabId And ObjectId = objectId, which
        ' then becomes the table's filter.
        filter1.AddCondition(Janus.Windows.GridEX.LogicalOperator.[And], filter2)

        Me.GridEX.CurrentTable.FilterCondition = filter1

    End Sub

    Protected Overrides Function EditInternal() As Boolean
        Using editForm = New TabDataForm()
            editForm.Text = Me.Parent.Text & " - Edit item"

            Dim dsMaster = CType(Me.DataSource, WellaBex.BusinessLayer.IClaritySaveable)
            ' Only the first selected grid row is edited.
            Dim oRow = CType(Me.GridEX.SelectedItems(0).GetRow.DataRow, WellaBex.BusinessLayer.ITabData)

            ' Comparing a Guid with Nothing tests for Guid.Empty. A row without an object or tab
            ' id returns False before any dialog is shown.
            If oRow.ObjectID = Nothing OrElse oRow.TabId = Nothing Then
                Return False
            End If

            Me.CreateTabItemControls(editForm, oRow)

            ' Only OK copies the dialog's values onto the row and saves through the data source.
            ' Any other result returns False and leaves the row unchanged.
            If editForm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                oRow.SetData(editForm.DataList)
                dsMaster.SaveObject()
                Return True
            End If

            Return False
        End Using
    End Function

    Protected Sub CreateTabItemControls(ByVal newForm As TabDataForm, ByVal editTabData As WellaBex.BusinessLayer.ITabData)
        ' The first control adds nothing to the form height, and each later one adds 42. For
        ' example, three custom columns grow the form by 0 + 42 + 42 = 84.
        Dim offset As Integer = 0

        For Each oColumn As Janus.Windows.GridEX.GridEXColumn In Me.GridEX.CurrentTable.Columns
            ' Only columns whose Tag is the string "CustomColumn" get an input control.
            If oColumn.Tag Is Nothing OrElse CType(oColumn.Tag, String) <> "CustomColumn" Then
                Continue For
            End If
            Dim itemControl As New WellaBex.Application.TabItemControl
            itemControl.Dock = DockStyle.Top
            ' The decoded column key gives the FieldID and ID that link this column to a data
            ' item.
            Dim colKey = BusinessLayer.Col.DeserializeKey(oColumn.Key)
            itemControl.FieldID = colKey.FieldID
            itemControl.Id = colKey.ID

            ' Set data for edit mode
            If editTabData Is Nothing = False Then
                Dim foundData As BusinessLayer.Data = Nothing

                ' When the column has a field id, the first data item with that FieldID wins.
                If itemControl.FieldID = Nothing = False Then
                    For Each dataItem As BusinessLayer.Data In editTabData.GetData()
                        If dataItem.FieldID = itemControl.FieldID Then
                            foundData = dataItem
                            Exit For
                        End If
                    Next
                End If

                ' If there is no field id or no match, the lookup falls back to the item whose Id
                ' equals the column key's ID.
                If foundData Is Nothing Then
                    foundData = editTabData.GetData().FirstOrDefault(Function(x) (x.Id = itemControl.Id))
                End If

                If foundData Is Nothing = False Then
                    itemControl.Data = foundData.Data
                End If
            End If

            itemControl.ColumnName = oColumn.Caption

            newForm.UiGroupBox2.Controls.Add(itemControl)
            ' With Dock set to Top, bringing each new control to the front stacks the controls top
            ' to bottom in column order.
            itemControl.BringToFront()
            newForm.Height += offset
            offset = 42
        Next

    End Sub

    Protected Overrides Sub AddNew()
        Using newForm = New TabDataForm()
            newForm.Text = Me.Parent.Text & " - New item"

            Me.CreateTabItemControls(newForm, Nothing)

            If newForm.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ' A Nothing result means the parent form gave no known item kind. In that case the
                ' values entered in the dialog are dropped and nothing is saved.
                Dim tabData = Me.GetNewItemPrivate
                If tabData Is Nothing Then Exit Sub

                tabData.TabId = _tabId
                tabData.ObjectID = _objectId
                tabData.SetData(newForm.DataList)
                ' The item is added to the bound collection, then saved by itself, and then the
                ' main form's bindings are refreshed.
                CType(DataSource, BusinessLayer.IAppendableCollection).AddItem(tabData)
                CType(tabData, BusinessLayer.IClaritySaveable).SaveObject()

                WellaBexApp.MainForm.UpdateCurrentBindings()
            End If
        End Using
    End Sub

    Friend Overrides Function GetNewItem() As BusinessLayer.ICslaTransition
        Return Me.GetNewItemPrivate()
    End Function

    ''' <summary>
    ''' With no parent form, this returns Nothing. On the main form, the current folder name picks
    ''' the kind: "Accounts", "Contacts" or "Opportunities". Any other name, or no folder, returns
    ''' Nothing. On a dedicated data form, the form's type picks the kind instead.
    ''' </summary>
    Private Function GetNewItemPrivate() As WellaBex.BusinessLayer.ITabData
        Dim appMainForm = WellaBexApp.MainForm

        If Me.ParentForm Is Nothing Then Return Nothing
        If Me.ParentForm Is appMainForm Then

            If appMainForm.CurrentFolder Is Nothing Then Return Nothing
            Select Case appMainForm.CurrentFolder.FolderName
                Case "Accounts"
                    Return BusinessLayer.AccountTabData.GetNewAccountTabData
                Case "Contacts"
                    Return BusinessLayer.ContactTabData.GetNewContactTabData
                Case "Opportunities"
                    Return BusinessLayer.OpportunityTabData.GetNewOpportunityTabData
            End Select
            Return Nothing
        End If

        If TypeOf Me.ParentForm Is AccountsDataForm Then

            Return BusinessLayer.AccountTabData.GetNewAccountTabData
        ElseIf TypeOf Me.ParentForm Is ContactsDataForm Then
            Return BusinessLayer.ContactTabData.GetNewContactTabData
        ElseIf TypeOf Me.ParentForm Is OpportunitiesDataForm Then
            Return BusinessLayer.OpportunityTabData.GetNewOpportunityTabData
        End If
        Return Nothing
    End Function

#Region " GridEX handlers "

    ''' <summary>
    ''' Fills each custom cell of a row as it loads, using the same field-id-then-id lookup as
    ''' CreateTabItemControls.
    ''' </summary>
    Private Sub GridEX_LoadingRow(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        Dim oData = CType(e.Row.DataRow, WellaBex.BusinessLayer.ITabData)
        ' Rows whose data object is not set are skipped.
        If oData Is Nothing Then Exit Sub
        If Me.GridEX.CurrentTable Is Nothing Then Exit Sub
        Dim oColumn As Janus.Windows.GridEX.GridEXColumn
        For Each oColumn In Me.GridEX.CurrentTable.Columns

            If oColumn.Tag Is Nothing OrElse CType(oColumn.Tag, String) <> "CustomColumn" Then
                Continue For
            End If

            Dim colKey = BusinessLayer.Col.DeserializeKey(oColumn.Key)
            Dim foundData As BusinessLayer.Data = Nothing

            If colKey.FieldID <> Nothing Then
                foundData = oData.GetData.FirstOrDefault(Function(x) (x.FieldID = colKey.FieldID))
            End If

            If foundData Is Nothing Then
                foundData = oData.GetData.FirstOrDefault(Function(x) (x.Id = colKey.ID))
            End If

            ' A cell with no matching data item keeps whatever value it already had.
            If foundData Is Nothing Then
                Continue For
            End If

            e.Row.Cells(oColumn.Key).Value = foundData.Data
        Next
    End Sub

#End Region

End Class
