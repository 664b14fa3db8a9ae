' Presents sales records in a Janus GridEX list view by filling in the overridable hooks of its
' base grid view: building the edit form, wrapping a data source, turning row keys back into a
' Sale, adjusting columns and drop-down value lists, and handling toolbar commands. Command
' visibility is recomputed each time the data provider changes, based on module permissions. The
' toolbar handler sends export, duplicate and conversion commands to base helpers. It passes this
' class's shared functions as delegates that create the new object or copy fields from a Sale into
' it.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer

Public Class SalesGridEXView

    ''' <summary>
    ''' Opens the sales edit form at the size stored under the QuoteFormSize setting.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Dim dataform As SalesDataForm = New SalesDataForm(DataFormMode.Edit)
        dataform.Size = My.Settings.QuoteFormSize
        dataform.Text = "Edit Sales"
        Return dataform
    End Function

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As System.Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues
        FillFilterDropDown(e)
    End Sub

    ''' <summary>
    ''' OfType keeps only Sale instances, so any other objects in the incoming sequence are dropped
    ''' without error.
    ''' </summary>
    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        Return New Sales(obj.OfType(Of Sale)(), False)
    End Function

    Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.SaleID
        End Get
    End Property

    Protected Overrides Sub OnDataProviderChanged()
        ' The base runs first, and then each command is shown only when GetUiEnabled allows it.
        ' Duplicate needs Create access to sales, and each conversion needs Create access to its
        ' target module.
        MyBase.OnDataProviderChanged()

        Me.SetVisible(cmdExcelExport, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))

        Me.SetVisible(cmdDuplicate, GetUiEnabled(WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.SaleID, AccessPermissionLevels.Create)))
        Me.SetVisible(cmdConvertToQuotation, GetUiEnabled(WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.QuotationID, AccessPermissionLevels.Create)))
        Me.SetVisible(cmdConvertToOpportunity, GetUiEnabled(WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.OpportunityID, AccessPermissionLevels.Create)))

    End Sub


    ''' <summary>
    ''' Supplies the delegate the base view uses to turn a row's key values back into a Sale object.
    ''' </summary>
    Protected Overrides ReadOnly Property GetResolveObjectConverter() As Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveSale
        End Get
    End Property

    Private Shared Function ResolveSale(ByVal keys As Object()) As Object
        ' FirstOrDefault yields Guid.Empty when no key is a Guid, which sends control into the
        ' string scan below.
        Dim guid As Guid = keys.OfType(Of Guid).FirstOrDefault

        If guid = Guid.Empty Then
            ' Only strings longer than 30 characters are tried as Guid text. For keys {"abc", a
            ' 36-character Guid string}, "abc" is skipped by length and the second key is parsed.
            ' A string that fails to parse moves on to the next key, and the first successful
            ' parse ends the loop.
            For Each obj As Object In keys
                If TypeOf obj Is String Then
                    Dim s As String = CType(obj, String)
                    If Not s Is Nothing Then
                        If s.Length > 30 Then
                            Try
                                guid = New Guid(s)
                            Catch ex As Exception
                                Continue For
                            End Try
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        ' Returns Nothing when no usable Guid was found, so Sale.GetSale is never called with
        ' Guid.Empty.
        If guid <> Guid.Empty Then
            Return Sale.GetSale(guid)
        Else
            Return Nothing
        End If
    End Function

    Protected Overrides Sub FixColumns()
        ' Each column lookup is checked for Nothing, so a layout that lacks a column is skipped
        ' rather than failing.
        MyBase.FixColumns()
        With Me.GridEX.RootTable.Columns
            Dim c As Janus.Windows.GridEX.GridEXColumn
            c = .Item("Account")
            If Not c Is Nothing Then
                c.DataMember = "AccountName"
                c.Key = "AccountName"
            End If
            c = .Item("QuoteContact")
            If Not c Is Nothing Then
                c.DataMember = "Contact"
                c.Key = "QuoteContactName"
            End If
            c = .Item("QuoteContactName")
            If Not c Is Nothing Then
                c.DataMember = "Contact"
                c.FilterEditType = Janus.Windows.GridEX.FilterEditType.DropDownList
            End If
            c = .Item("OwnerName")
            If Not c Is Nothing Then
                c.FilterEditType = Janus.Windows.GridEX.FilterEditType.DropDownList
            End If
            c = .Item("Status")
            If Not c Is Nothing Then
                ' Binding Status to StatusID lets the ID-keyed value list built in
                ' UpdateDropDownColumns display status names.
                c.DataMember = "StatusID"
            End If
            Dim colId As Janus.Windows.GridEX.GridEXColumn = Me.CreateDynColumn("SaleID", False)
            ' The SaleID column is kept out of the field chooser and cannot be filtered.
            colId.ShowInFieldChooser = False
            colId.FilterEditType = Janus.Windows.GridEX.FilterEditType.NoEdit
            Me.CreateDynColumn("OwnerName", "Owner", False)
            Me.HideColumn("Country", True)
            Me.HideColumn("CountryName", True)
            Me.HideColumn("EnterDate", True)
            CreateDynColumn("CampaignName", "Campaign", False)
            CreateDynColumn("ContactEmail", "Email", False)
            CreateDynColumn("ContactPhone", "Phone", False)
            CreateDynColumn("ContactFax", "Fax", False)

            CreateDynColumn("BtCountryName", "Country Name", False)
            CreateDynColumn("BtCountry", "Country Code", False)
            CreateDynColumn("BtCity", "City", False)
            CreateDynColumn("BtState", "State", False)
            CreateDynColumn("BtZip", "Zip", False)

            ' The raw TaxRate column is hidden in favour of the percent column below.
            Me.HideColumn("TaxRate", False)
            Dim colrate As Janus.Windows.GridEX.GridEXColumn = Me.CreateDynColumn("RatePercent", "TaxRate", "Tax Rate Percent", False)
            colrate.FormatMode = Janus.Windows.GridEX.FormatMode.UseIfSpecified
            ' The "0.00%" format multiplies by 100, so a stored rate of 0.075 displays as 7.50%.
            colrate.FormatString = "0.00%"
            colrate.ShowInFieldChooser = True
            colrate.Selectable = True
            CreateDynColumn("LeadSourceName", "Lead Source", False)
            ' The "c" format shows Cost as currency in the current culture.
            CreateDynColumn("Cost", False).FormatString = "c"
            CreateDynColumn("Note", False)

        End With
    End Sub

    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of BusinessLayer.ILegacyFieldInfo)
        Return GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID).Cast(Of BusinessLayer.ILegacyFieldInfo)()
    End Function


    Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        ' The Term and Status lists are rebuilt from the global cache only when baseOnly is False.
        ' Clearing DropDown makes the column use its ValueList. Each list starts with a Guid.Empty
        ' entry paired with empty text, so a blank value still has a matching item.
        If Not baseOnly Then
            Dim c As Janus.Windows.GridEX.GridEXColumn = GridEX.RootTable.Columns.Item("Term")
            If Not c Is Nothing Then
                c.DropDown = Nothing
                c.ValueList.Clear()
                c.MultipleValues = False
                c.ValueList.Add(Guid.Empty, [String].Empty)
                For Each term As Term In GlobalCache.Instance.GetTerms
                    c.ValueList.Add(term.TermId, term.Term)
                Next
            End If
            c = GridEX.RootTable.Columns.Item("Status")
            If Not c Is Nothing Then
                c.DropDown = Nothing
                c.ValueList.Clear()
                c.MultipleValues = False
                c.ValueList.Add(Guid.Empty, [String].Empty)
                ' Statuses are ordered by name so the drop-down reads alphabetically whatever
                ' order the cache returns.
                For Each statusItem As NamedObject In GlobalCache.Instance.GetNamedObjects(CommonData.ObjectTypeID.SaleStatus).OrderBy(Function(x) x.Name)
                    c.ValueList.Add(statusItem.ID, statusItem.Name)
                Next
            End If
        End If

    End Sub

    Protected Overrides ReadOnly Property IsUpdateableDataSource() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Sub GridEX_UpdatingCell(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        ' Cancels an edit that leaves the Sale cell null or empty, so the cell keeps its previous
        ' value.
        If e.Column.Key = "Sale" Then
            If String.IsNullOrEmpty(e.Value) Then
                e.Cancel = True
            End If
        End If
    End Sub

    Protected Overrides Function GroupEdit() As Boolean
        Return ListHelper().GroupEdit()
    End Function

    ''' <summary>
    ''' Builds a new helper on every call, bound to this control, so no helper state carries over
    ''' between group edits.
    ''' </summary>
    Private Function ListHelper() As SalesListHelper
        Dim result As New SalesListHelper
        result.Control = Me
        Return result
    End Function

    ''' <summary>
    ''' Turns Nothing into an empty string and returns any other string unchanged.
    ''' </summary>
    Private Shared Function Nz(ByVal s As String) As String
        If s Is Nothing Then
            Return ""
        Else
            Return s

        End If
    End Function

    ''' <summary>
    ''' The first argument is the new Opportunity and the second is the source Sale. The sale's note
    ''' becomes a separate note entry only when it is non-empty. A missing description falls back to
    ''' "Converted from Sale " followed by the order number.
    ''' </summary>
    Private Shared Sub FillOpportunity(ByVal saleObj As Opportunity, ByVal opp As Sale)
        saleObj.EnteredDate = Date.Today
        saleObj.Description = opp.Description
        If Not String.IsNullOrEmpty(opp.Note) Then
            Dim optnote = saleObj.Notes.AddNew
            optnote.Note = opp.Note
        End If
        If String.IsNullOrEmpty(saleObj.Description) Then
            saleObj.Description = "Converted from Sale " & opp.OrderNumber
        End If

        ' Dictionaries
        saleObj.DetailDatas.Import(opp.DetailDatas)
    End Sub

    ''' <summary>
    ''' Copies the sale into a new Quotation dated today. The description falls back to the bare
    ''' order number, the tax rate goes into RatePercent, and the billing address is copied only
    ''' when it has a value.
    ''' </summary>
    Private Shared Sub FillQuotation(ByVal saleObj As Quotation, ByVal opp As Sale)
        saleObj.QuoteDate = Date.Today
        saleObj.Description = opp.Description
        saleObj.Note = opp.Note
        If String.IsNullOrEmpty(saleObj.Description) Then
            saleObj.Description = opp.OrderNumber
        End If

        saleObj.RatePercent = opp.TaxRate
        saleObj.SH = opp.ShipmentAndHandling
        saleObj.TermId = (opp.TermId)
        Dim addr = opp.BtAddress
        If addr.HasValue Then
            saleObj.BtAddress = addr
        End If

        saleObj.DetailDatas.Import(opp.DetailDatas)

    End Sub

    Private Sub commandManager_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Dim selected As Guid()


        Select Case e.Command.Key
            Case cmdExcelExport.Key
                ' The export table is disposed in Finally, so it is released even if the export
                ' throws.
                Dim tbl As DataTable = GetXlsExportTable("Sales", -1)
                Try
                    If Not IsNothing(tbl) Then
                        ActionHelper.ExportToXls(tbl, Me.ParentForm)
                    End If
                Finally
                    If (Not tbl Is Nothing) Then
                        tbl.Dispose()
                    End If
                End Try

            Case cmdDuplicate.Key
                ' DuplicateWithUi returns the IDs of the copies created. Only when there are some
                ' is the sales folder invalidated and the create cascaded to dependent views.
                selected = DuplicateWithUi(Of Sale)(GetGridAdapter, AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)
                If selected.Any Then
                    WellaBexApp.RootFolder.SalesFolder.Invalidate(True)
                    WellaBexApp.RootFolder.UpdateViewsCascade(selected, BusinessObjectType.Sale, ObjectUpdateMode.AICreate)
                End If


            Case cmdConvertToOpportunity.Key
                ' Both conversions pass SaleID as the source module and one of the fill routines
                ' above to copy fields into the new object.
                ConvertToOpportunity(Of Sale)(CommonData.ObjectTypeID.SaleID, AddressOf FillOpportunity, False)
            Case cmdConvertToQuotation.Key
                ConvertToQuotation(Of Sale)(CommonData.ObjectTypeID.SaleID, AddressOf FillQuotation)
        End Select
    End Sub

    ''' <summary>
    ''' Creates a blank sale and copies the source into it with DuplicateFrom.
    ''' </summary>
    Private Shared Function DuplicateSelectedObject(ByVal source As Sale) As Sale
        Dim target As Sale = Sale.NewSale
        target.DuplicateFrom(source, True)
        Return target
    End Function
    Private Shared Function DuplicateForm(ByVal source As Sale) As DataForm

        ' Opens the duplicate in AddNew mode with the source sale as the data source.
        Dim df As New SalesDataForm(DataFormMode.AddNew)

        df.Text = "Duplicate Sale"

        df.DataSource = source

        Return df

    End Function

    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            ' Key of the reporting folder used for this list's reports.
            Return "Context_SaleList"
        End Get
    End Property
End Class
