' Shows quotations in a Janus GridEX grid built on GridEXView, and supplies the quotation-specific
' parts the base view calls back into: the edit form, key-to-object resolution, column setup,
' dropdown contents, export extras and toolbar commands. Rows are bound as Quotation objects,
' because WrapNewDataSource keeps only Quotation items, so handlers can cast each DataRow straight
' to Quotation. GroupEdit builds a single template quotation from the selected rows, shows it in a
' form, and then writes the chosen fields back to every selected row before saving. Convert and
' duplicate commands hand the Fill and Duplicate helpers to generic base methods as delegates. The
' extra-field exporter and the mobile field key are shared by the export pipeline and the exporter
' class.
Imports WellaBex.BusinessLayer

Partial Public Class QuotationsGridEXView
    Inherits GridEXView

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Each call returns a new form in Edit mode, sized from the saved QuoteFormSize setting; no
    ''' data source is set here, so the caller must bind the record before showing it.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Dim oRecordForm As New QuotationsDataForm(DataFormMode.Edit)
        oRecordForm.Size = My.Settings.QuoteFormSize
        oRecordForm.Text = "Edit Quotations"
        Return oRecordForm
    End Function

    ''' <summary>
    ''' Always reports the quotation type, so base-class behaviour that depends on the object type
    ''' treats this view as the quotation list.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.QuotationID
        End Get
    End Property

    ''' <summary>
    ''' The base handler runs first, then toolbar visibility is recomputed through GetUiEnabled.
    ''' Export depends on the export permission and Duplicate on read-write access to quotations.
    ''' Each Convert command depends on read-write access to its target module (opportunities or
    ''' sales), because the conversion creates records there.
    ''' </summary>
    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()

        ContentViewControl.SetVisible(Me.cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
        ContentViewControl.SetVisible(Me.cmdDuplicate, ContentViewControl.GetUiEnabled(WellaBexApp.HasAccessToModule(WellaBex.CommonData.ObjectTypeID.QuotationID, AccessPermissionLevels.ObjectReadWrite)))
        ContentViewControl.SetVisible(Me.cmdConvertToOpportunity, ContentViewControl.GetUiEnabled(WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.OpportunityID, AccessPermissionLevels.ObjectReadWrite)))
        ContentViewControl.SetVisible(Me.cmdConvertToSale, ContentViewControl.GetUiEnabled(WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.SaleID, AccessPermissionLevels.ObjectReadWrite)))

    End Sub

    ''' <summary>
    ''' The base class receives ResolveQuotation as a delegate for turning a key array into a
    ''' quotation object.
    ''' </summary>
    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveQuotation
        End Get
    End Property

    ''' <summary>
    ''' Tries three sources for the id in order: the first Guid key, then the first String key, then
    ''' every String key longer than 30 characters until one parses. For example, with keys {"abc",
    ''' a 36-character Guid string}, step two fails on "abc", and step three skips "abc" and parses
    ''' the second key. The result is Nothing when no non-empty id is found; otherwise it comes from
    ''' Quotation.GetQuotation.
    ''' </summary>
    Private Shared Function ResolveQuotation(ByVal keys As Object()) As Object
        ' FirstOrDefault on a sequence with no Guid yields Guid.Empty, so the following Empty
        ' check also covers the case of no Guid key at all.
        Dim id As Guid = keys.OfType(Of Guid)().FirstOrDefault

        If id = Guid.Empty Then
            Try
                ' Only the first String key is tried here. If there is none, New Guid receives
                ' Nothing and throws; the Catch swallows that just like a format error.
                id = New Guid(keys.OfType(Of String)().FirstOrDefault)
            Catch
                ' Nothing to doo
            End Try
        End If

        If id = Guid.Empty Then
            ' assuming Client Id, tryping to parse a string
            For Each guidStr In keys
                If TypeOf (guidStr) Is String Then
                    Dim str As String = CType(guidStr, String)

                    ' Strings of 30 characters or fewer are skipped without a parse attempt. The
                    ' shortest Guid text form has 32 hex digits, so none of them could parse
                    ' anyway.
                    If str IsNot Nothing AndAlso str.Length > 30 Then
                        ' Try to parse string if length is about the same as a guid
                        Try
                            ' A failed parse moves on to the next key; a successful one leaves the
                            ' loop, so the first parseable string wins.
                            id = New Guid(str)
                        Catch ex As Exception
                            ' Nothing to doo
                            Continue For
                        End Try
                        ' We have a Quote number
                        Exit For
                    End If
                End If
            Next

        End If

        Dim item As Quotation
        ' A key that is itself Guid.Empty is treated the same as no key, and the result is
        ' Nothing.
        If id <> Guid.Empty Then
            ' Get necessary objects lazy
            item = Quotation.GetQuotation(id)
        Else
            item = Nothing
        End If
        Return item
    End Function

    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Context_QuotationList"
        End Get
    End Property

    ''' <summary>
    ''' OfType silently drops anything that is not a Quotation, which keeps the later CType of each
    ''' grid DataRow to Quotation valid.
    ''' </summary>
    Protected Overrides Function WrapNewDataSource(ByVal obj As IEnumerable(Of Object)) As Object
        ' Wrap list of quotations in a BindingList
        Return New Quotations(obj.OfType(Of Quotation), False)
    End Function

    ''' <summary>
    ''' Runs after the base column setup and adjusts the existing columns, then adds the optional
    ''' ones.
    ''' </summary>
    Protected Overrides Sub FixColumns()
        MyBase.FixColumns()

        With GridEX.RootTable.Columns
            Dim column As Janus.Windows.GridEX.GridEXColumn
            column = .Item("Account")
            If column IsNot Nothing Then
                column.DataMember = "AccountName"
                column.Key = "AccountName"
            End If
            ' QuoteContact is renamed to QuoteContactName here, so the lookup just below finds
            ' this same column and gives it AutoComplete filtering. Swapping the two blocks would
            ' lose that.
            column = .Item("QuoteContact")
            If column IsNot Nothing Then
                column.DataMember = "Contact"
                column.Key = "QuoteContactName"
            End If
            column = .Item("QuoteContactName")
            If column IsNot Nothing Then
                column.DataMember = "Contact"
                column.FilterEditType = Janus.Windows.GridEX.FilterEditType.AutoComplete
            End If
            column = .Item("AccountOwnerName")
            If column IsNot Nothing Then
                column.FilterEditType = Janus.Windows.GridEX.FilterEditType.AutoComplete
            End If


            ' The added column is hidden, not selectable and absent from the field chooser, so
            ' users can neither see it nor add it back themselves.
            column = .Item("QuotationID") ' If ID already exists then do nothing
            If column Is Nothing Then
                ' Set "virtual" ID to allow forcing refresh in case of removed column
                column = New Janus.Windows.GridEX.GridEXColumn
                column.Key = "QuotationID"
                column.Caption = "Quotation ID"
                column.Visible = False
                column.Selectable = False
                column.ShowInFieldChooser = False
                column.DataMember = "QuotationID"
                .Add(column)
            End If
        End With

        ' Optional columns are added through the base helper. Each call returns the column, so it
        ' can be adjusted further, as done for Cost and the tax rate.
        CreateDynColumn("BtAddress", "BtAddressString", "Bill to", False)
        CreateDynColumn("StAddress", "StAddressString", "Ship to", False)
        CreateDynColumn("Cost", False).FormatString = "c"
        CreateDynColumn("CampaignName", "Campaign", False)
        CreateDynColumn("BtCity", "City", False)
        CreateDynColumn("BtState", "State", False)
        CreateDynColumn("BtZip", "Zip", False)

        ' Contact captions come from the shared resource strings rather than literals, so they
        ' match other modules.
        Me.CreateDynColumn("ContactEmail", My.Resources.CommonFieldNames.Email, False)
        Me.CreateDynColumn("ContactPhone", My.Resources.CommonFieldNames.Phone, False)
        Me.CreateDynColumn("ContactFax", My.Resources.CommonFieldNames.Fax, False)

        CreateDynColumn("BtCountry", "Bill to Country Code", False)
        CreateDynColumn("BtCountryName", "Bill to Country Name", False)

        CreateDynColumn("StCountry", "Ship to Country Code", False)
        CreateDynColumn("StCountryName", "Ship to Country Name", False)

        ' The "%" format multiplies by 100: a RatePercent of 0.075 displays as 7.50%, while 7.5
        ' would display as 750.00%.
        Dim tax = CreateDynColumn("RatePercent", "Tax Rate Percent", False)
        tax.FormatMode = Janus.Windows.GridEX.FormatMode.Automatic
        tax.FormatString = "0.00%"
        tax.ShowInFieldChooser = True
        tax.Selectable = True

        ' With TaxRate hidden, RatePercent is the only tax column offered in the field chooser.
        HideColumn("TaxRate", True)

        CreateDynColumn("AccountOwnerName", "Owner", False)
        CreateDynColumn("LeadSourceName", "Lead Source", False)

        CreateDynColumn("Note", False)

    End Sub

    ''' <summary>
    ''' Returns the one exporter instance held in _extraFieldsExporter, not a new one per call.
    ''' </summary>
    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldsExporter
        End Get
    End Property

    ''' <summary>
    ''' ExtraFields announces this key and ConvertExtraFieldInner matches on it; both must use the
    ''' same constant, or the mobile column would export empty.
    ''' </summary>
    Private Const FieldKey_ContactMobile As String = "ContactMobile"

    Partial Public Class QuotationExtraFieldsExporter
        Inherits ExtraFieldExporterBase

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only the mobile key produces a value. It returns Nothing for rows that are not
        ''' Quotation, for contacts the cache does not return, and for any other key.
        ''' </summary>
        Protected Overrides Function ConvertExtraFieldInner(ByVal o As Object, ByVal field As IGridColumnAdapter, ByVal exportInfo As ReportExportInfo) As Object
            ' Only export mobile number
            Select Case field.Key
                Case FieldKey_ContactMobile
                    Dim quote = TryCast(o, Quotation)
                    If quote IsNot Nothing Then
                        Dim contact = GlobalCache.Instance.FetchActiveContact(quote.ContactId, False)
                        If contact IsNot Nothing Then
                            Return contact.Mobile
                        End If
                    End If
                    Return Nothing
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Yields exactly one extra column descriptor, captioned from the shared resources.
        ''' </summary>
        Public Overrides Iterator Function ExtraFields() As System.Collections.Generic.IEnumerable(Of GridColumnData)
            Yield New GridColumnData(FieldKey_ContactMobile, My.Resources.CommonFieldNames.Mobile)
        End Function

    End Class

    ''' <summary>
    ''' Created once per view instance, when its fields are initialised.
    ''' </summary>
    Private _extraFieldsExporter As New QuotationExtraFieldsExporter

    ''' <summary>
    ''' The filter editor's requests for value lists go straight to the base FillFilterDropDown.
    ''' </summary>
    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As System.Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues
        FillFilterDropDown(e)
    End Sub

    ''' <summary>
    ''' Detail field definitions come from the global cache and are cast to ILegacyFieldInfo for the
    ''' base view.
    ''' </summary>
    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of ILegacyFieldInfo)
        Return GlobalCache.Instance.GetQuotationDetailFieldList(False).Cast(Of ILegacyFieldInfo)()
    End Function

#Region " GetUpdateTable Updating dropdowns"

    ''' <summary>
    ''' When baseOnly is True nothing is done here. Otherwise the grid must already contain a
    ''' "Statuses" dropdown and a "Term" column. The Statuses dropdown is rebound to a fresh status
    ''' list, and Term is switched from a dropdown to a rebuilt single-value list.
    ''' </summary>
    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        If baseOnly = False Then
            CType(Me.GridEX.DropDowns.Item("Statuses"), Janus.Windows.GridEX.GridEXDropDown).SetDataBinding(Status.GetStatuses, "")
            ' Get Terms list
            Dim column As Janus.Windows.GridEX.GridEXColumn = Me.GridEX.RootTable.Columns("Term")
            column.DropDown = Nothing
            column.ValueList.Clear()
            column.MultipleValues = False

            ' Guid.Empty maps to blank text so quotations with no term display empty; then one
            ' entry is added per cached term, keyed by TermId.
            column.ValueList.Add(Guid.Empty, "")
            For Each item In GlobalCache.Instance.GetTerms
                column.ValueList.Add(item.TermId, item.Term)
            Next
        End If
    End Sub

#End Region

    ' Group update support

#Region " Group Edit - just overrides for specific quote logic "
    ''' <summary>
    ''' Only the "Quotation" column is checked: a null or empty new value cancels the cell update
    ''' and keeps the old value.
    ''' </summary>
    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        If e.Column.Key = "Quotation" Then
            If String.IsNullOrEmpty(CStr(e.Value)) Then
                ' can not cleanup Quotation#
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False, with nothing changed, on a refused ownership check, fewer than two usable
    ''' rows, or a cancelled dialog. It returns True only after every edited row and the data source
    ''' have been saved.
    ''' </summary>
    Protected Overrides Function GroupEdit() As Boolean
        Dim objsToEdit As New List(Of Quotation)

        For Each selectedItem As Janus.Windows.GridEX.GridEXSelectedItem In GridEX.SelectedItems
            Dim row As Janus.Windows.GridEX.GridEXRow = selectedItem.GetRow()
            If row IsNot Nothing Then
                Dim quote As Quotation = CType(row.DataRow, Quotation)
                If quote IsNot Nothing Then
                    ' The first row the user does not own stops the whole group edit with a
                    ' message, before any row is touched.
                    If Settings.IsOwner(quote, CommonData.DataManagement.OwnershipMode.EditChildren) Then
                        objsToEdit.Add(quote)
                    Else
                        WellaBexApp.Show(String.Format("You do not have access to edit quotation {0}", quote.QuoteNumber))
                        Return False
                    End If
                End If
            End If
        Next
        ' Only rows that produced a Quotation are counted, so two selections with one empty row
        ' still fail here.
        If objsToEdit.Count < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If

        Dim sourceObj As Quotation
        Dim firstObject As BusinessLayer.Quotation
        Dim originalFirstObject As BusinessLayer.Quotation

        ' DataSource must implement IClaritySaveable; it is saved once after all rows at the end.
        Dim quot As IClaritySaveable = CType(DataSource, IClaritySaveable)
        firstObject = BusinessLayer.Quotation.NewQuotation
        ' originalFirstObject receives only detail field values. It is the baseline passed to
        ' ReplaceValueForGroupEditMerge, paired index for index with firstObject.DetailDatas.
        originalFirstObject = BusinessLayer.Quotation.NewQuotation 'firstObject.Clone, which would clone all extensions as well
        sourceObj = objsToEdit(0)

        firstObject.QuoteNumber = sourceObj.QuoteNumber
        firstObject.Description = sourceObj.Description
        firstObject.Note = sourceObj.Note
        firstObject.Status = sourceObj.Status
        firstObject.QuoteDate = sourceObj.QuoteDate
        firstObject.ExpDate = sourceObj.ExpDate
        firstObject.Rate = sourceObj.Rate
        firstObject.SH = sourceObj.SH
        firstObject.TermId = sourceObj.TermId
        firstObject.AccountId = sourceObj.AccountId       ' Id of initially selected and displayed account
        firstObject.ContactId = sourceObj.ContactId       ' Id of initially selected and displayed contact

        firstObject.StAddress1 = sourceObj.StAddress1
        firstObject.StAddress2 = sourceObj.StAddress2
        firstObject.StCity = sourceObj.StCity
        firstObject.StState = sourceObj.StState
        firstObject.StZip = sourceObj.StZip
        firstObject.StCountryInfo = sourceObj.StCountryInfo

        firstObject.BtAddress1 = sourceObj.BtAddress1
        firstObject.BtAddress2 = sourceObj.BtAddress2
        firstObject.BtCity = sourceObj.BtCity
        firstObject.BtState = sourceObj.BtState
        firstObject.BtZip = sourceObj.BtZip
        firstObject.BtCountryInfo = sourceObj.BtCountryInfo

        firstObject.OwnerID = sourceObj.OwnerID
        firstObject.CampaignId = sourceObj.CampaignId
        firstObject.LeadSourceID = sourceObj.LeadSourceID

        ' Indexing assumes a new quotation has at least as many DetailDatas entries as the source,
        ' in the same order.
        If sourceObj.DetailDatas.Count > 0 Then
            For i = 0 To sourceObj.DetailDatas.Count - 1
                firstObject.DetailDatas(i).FieldValue = sourceObj.DetailDatas(i).FieldValue
                originalFirstObject.DetailDatas(i).FieldValue = sourceObj.DetailDatas(i).FieldValue
            Next
        End If

        ' Nullable on purpose: True or False when every row agrees, Nothing once any row differs.
        Dim hasShipAddress As Boolean? = sourceObj.HasShippingAddress

        Dim item As Quotation
        ' Starts at index 1 because index 0 seeded the template. Each mismatch replaces the
        ' template value with a marker: "" for text, Nothing for dates, -1 for Rate and SH,
        ' Guid.Empty for ids, CountryInfo.Empty for countries, NO_USER_CHANGE for the owner. Once
        ' a field is cleared, later rows compare against the marker: cities "A", "B", "A" give ""
        ' after the second row and stay "".
        For index As Integer = 1 To objsToEdit.Count - 1
            item = objsToEdit.Item(index)

            If hasShipAddress.HasValue AndAlso hasShipAddress.Value <> item.HasShippingAddress Then
                hasShipAddress = Nothing ' Means shipping check box should be unset
            End If

            If item.AccountId <> firstObject.AccountId Then
                ' Client id mismatch
                firstObject.AccountId = Guid.Empty
            End If
            If item.ContactId <> firstObject.ContactId Then
                ' Client id mismatch
                firstObject.ContactId = Guid.Empty
            End If
            If item.TermId <> firstObject.TermId Then
                'Term Id differs in different objects -> reset
                firstObject.TermId = Guid.Empty
            End If

            If item.QuoteNumber <> firstObject.QuoteNumber Then
                firstObject.QuoteNumber = ""
            End If
            If item.Description <> firstObject.Description Then
                firstObject.Description = ""
            End If
            If item.Note <> firstObject.Note Then
                firstObject.Note = ""
            End If
            If item.Status <> firstObject.Status Then
                firstObject.Status = ""
            End If
            If item.QuoteDate <> firstObject.QuoteDate Then
                firstObject.QuoteDate = Nothing
            End If
            If item.ExpDate <> firstObject.ExpDate Then
                firstObject.ExpDate = Nothing
            End If
            ' -1 marks mixed values; the write-back only applies tax and S&H values that are 0 or
            ' more.
            If item.Rate <> firstObject.Rate Then
                firstObject.Rate = -1
            End If
            If item.SH <> firstObject.SH Then
                firstObject.SH = -1
            End If

            ' StAddress1; StAddress2; StCity; StState; StZip; StCountryId
            If item.StAddress1 <> firstObject.StAddress1 Then
                firstObject.StAddress1 = ""
            End If
            If item.StAddress2 <> firstObject.StAddress2 Then
                firstObject.StAddress2 = ""
            End If
            If item.StCity <> firstObject.StCity Then
                firstObject.StCity = ""
            End If
            If item.StState <> firstObject.StState Then
                firstObject.StState = ""
            End If
            If item.StZip <> firstObject.StZip Then
                firstObject.StZip = ""
            End If
            ' If sCountry id differs in the selected addresses then just clear them
            If item.StCountryInfo <> firstObject.StCountryInfo Then
                firstObject.StCountryInfo = CountryInfo.Empty
            End If

            If item.BtAddress1 <> firstObject.BtAddress1 Then
                firstObject.BtAddress1 = ""
            End If
            If item.BtAddress2 <> firstObject.BtAddress2 Then
                firstObject.BtAddress2 = ""
            End If
            If item.BtCity <> firstObject.BtCity Then
                firstObject.BtCity = ""
            End If
            If item.BtState <> firstObject.BtState Then
                firstObject.BtState = ""
            End If
            If item.BtZip <> firstObject.BtZip Then
                firstObject.BtZip = ""
            End If
            ' If sCountry id differs in the selected addresses then just clear them
            If item.BtCountryInfo <> firstObject.BtCountryInfo Then
                firstObject.BtCountryInfo = CountryInfo.Empty
            End If

            If item.OwnerID <> firstObject.OwnerID Then
                ' The NO_USER_CHANGE id marks mixed owners, and the write-back loop then leaves
                ' each row's owner alone.
                firstObject.OwnerID = UserInfo.NO_USER_CHANGE.UserId
            End If

            If item.CampaignId <> firstObject.CampaignId Then
                'Campaign Id differs in different objects -> reset
                firstObject.CampaignId = Guid.Empty
            End If
            If item.LeadSourceID <> firstObject.LeadSourceID Then
                'Lead source Id differs in different objects -> reset
                firstObject.LeadSourceID = Guid.Empty
            End If

            ' After the template detail value is prepared against this row, originalFirstObject
            ' mirrors it, so the merge baseline equals what the form shows before the user edits.
            If item.DetailDatas.Count > 0 Then
                For i = 0 To item.DetailDatas.Count - 1
                    ' Prepare detail (update original detail data fields according to copy ones)
                    firstObject.DetailDatas(i).ReplaceValueForGroupEditPrepare(item.DetailDatas(i).FieldValue)
                    originalFirstObject.DetailDatas(i).FieldValue = firstObject.DetailDatas(i).FieldValue
                Next
            End If
        Next


        ' The fixed height of 450 is set after the saved size, so it overrides the saved height,
        ' and the bottom panel is closed for group mode.
        Using editForm As New QuotationsDataForm(DataFormMode.AddNew)
            ' Needed because in base.DisplayDataItem() datasource of the form is set
            editForm.Size = My.Settings.QuoteFormSize
            editForm.Text = "Quotations Group Edit"
            editForm.uipBottom.Closed = True
            editForm.Height = 450
            editForm.DataSource = firstObject
            editForm.IsGroupEdit = True

            ' Initialize Check buttons
            Dim bAccount As Boolean = (firstObject.AccountId <> Guid.Empty)
            Dim bContact As Boolean = (firstObject.ContactId <> Guid.Empty)
            Dim bTerm As Boolean = (firstObject.TermId <> Guid.Empty)

            Dim bQuoteNumber As Boolean = Not String.IsNullOrEmpty(firstObject.QuoteNumber)
            Dim bDescription As Boolean = Not String.IsNullOrEmpty(firstObject.Description)
            Dim bNote As Boolean = Not String.IsNullOrEmpty(firstObject.Note)
            Dim bStatus As Boolean = Not String.IsNullOrEmpty(firstObject.Status)
            Dim bQuoteDate As Boolean = Not firstObject.QuoteDate = Nothing
            Dim bExpDate As Boolean = Not firstObject.ExpDate = Nothing

            Dim bStAddress1 As Boolean = Not String.IsNullOrEmpty(firstObject.StAddress1)
            Dim bStAddress2 As Boolean = Not String.IsNullOrEmpty(firstObject.StAddress2)
            Dim bStCity As Boolean = Not String.IsNullOrEmpty(firstObject.StCity)
            Dim bStState As Boolean = Not String.IsNullOrEmpty(firstObject.StState)
            Dim bStZip As Boolean = Not String.IsNullOrEmpty(firstObject.StZip)
            Dim bStCountry As Boolean = Not firstObject.StCountryInfo.IsEmpty

            ' Billing address is always initialized from first object fields :
            Dim bBtAddress1 As Boolean = Not String.IsNullOrEmpty(firstObject.BtAddress1)
            Dim bBtAddress2 As Boolean = Not String.IsNullOrEmpty(firstObject.BtAddress2)
            Dim bBtCity As Boolean = Not String.IsNullOrEmpty(firstObject.BtCity)
            Dim bBtState As Boolean = Not String.IsNullOrEmpty(firstObject.BtState)
            Dim bBtZip As Boolean = Not String.IsNullOrEmpty(firstObject.BtZip)
            Dim bBtCountry As Boolean = Not firstObject.BtCountryInfo.IsEmpty


            ' Campaign
            Dim bLeadSource As Boolean = firstObject.LeadSourceID <> Guid.Empty
            Dim bCampaign As Boolean = firstObject.CampaignId <> Guid.Empty

            ' The shipping checkbox gets the tri-state value, and S&H and tax are shown from the
            ' template, so -1 can appear for mixed values.
            ContentViewControl.SetChecked(editForm.QuotationDataControl1.chkHasShipTo, hasShipAddress)
            editForm.QuotationDataControl1.ShippingAndHandlingValue = firstObject.SH
            editForm.QuotationDataControl1.TaxRateValue = CDec(firstObject.RatePercent)

            ' Cancel returns before any row is modified; the shipping checkbox state is read back
            ' only on OK.
            If editForm.ShowDialog(Me.ParentForm) <> DialogResult.OK Then
                Return False
            Else
                hasShipAddress = ContentViewControl.GetChecked(editForm.QuotationDataControl1.chkHasShipTo)
            End If

            ' The wait window stays open through the saves and is closed once they finish or
            ' fail.
            ActionHelper.ShowWait("Please wait...", Me.ParentForm)
            Try

            ' Tax and S&H are taken from the form control, not from firstObject, and are applied
            ' only when non-null and 0 or more.
            Dim taxRate As Decimal? = editForm.QuotationDataControl1.TaxRateValue
            Dim sh As Decimal? = editForm.QuotationDataControl1.ShippingAndHandlingValue

            For Each obj As Quotation In objsToEdit

                If firstObject.OwnerID <> UserInfo.NO_USER_CHANGE.UserId Then
                    obj.OwnerID = firstObject.OwnerID
                End If

                ' Nothing means the checkbox was left mixed, so each row keeps its own shipping
                ' flag.
                If hasShipAddress IsNot Nothing Then
                    obj.HasShippingAddress = hasShipAddress.Value
                End If

                If firstObject.AccountId <> Guid.Empty OrElse bAccount Then
                    obj.AccountId = firstObject.AccountId
                End If
                If firstObject.ContactId <> Guid.Empty OrElse bContact Then
                    obj.ContactId = firstObject.ContactId
                End If
                If firstObject.TermId <> Guid.Empty OrElse bTerm Then
                    obj.TermId = firstObject.TermId
                End If

                If Not String.IsNullOrEmpty(firstObject.QuoteNumber) OrElse bQuoteNumber Then
                    obj.QuoteNumber = firstObject.QuoteNumber
                End If
                If Not String.IsNullOrEmpty(firstObject.Description) OrElse bDescription Then
                    obj.Description = firstObject.Description
                End If
                If Not String.IsNullOrEmpty(firstObject.Note) OrElse bNote Then
                    obj.Note = firstObject.Note
                End If
                If Not String.IsNullOrEmpty(firstObject.Status) OrElse bStatus Then
                    obj.Status = firstObject.Status
                End If
                If firstObject.QuoteDate <> Nothing OrElse bQuoteDate Then
                    obj.QuoteDate = firstObject.QuoteDate
                End If
                If firstObject.ExpDate <> Nothing OrElse bExpDate Then
                    obj.ExpDate = firstObject.ExpDate
                End If

                ' RatePercent is a Single, so the decimal from the form is narrowed with CSng.
                If taxRate IsNot Nothing AndAlso taxRate >= 0 Then
                    obj.RatePercent = CSng(taxRate.Value)
                End If
                If sh IsNot Nothing AndAlso sh >= 0 Then
                    obj.SH = sh.Value
                End If

                If Not String.IsNullOrEmpty(firstObject.StAddress1) OrElse bStAddress1 Then
                    obj.StAddress1 = firstObject.StAddress1
                End If
                If Not String.IsNullOrEmpty(firstObject.StAddress2) OrElse bStAddress2 Then
                    obj.StAddress2 = firstObject.StAddress2
                End If
                If Not String.IsNullOrEmpty(firstObject.StCity) OrElse bStCity Then
                    obj.StCity = firstObject.StCity
                End If
                If Not String.IsNullOrEmpty(firstObject.StState) OrElse bStState Then
                    obj.StState = firstObject.StState
                End If
                If Not String.IsNullOrEmpty(firstObject.StZip) OrElse bStZip Then
                    obj.StZip = firstObject.StZip
                End If
                If Not firstObject.StCountryInfo.IsEmpty OrElse bStCountry Then
                    obj.StCountryInfo = firstObject.StCountryInfo
                End If

                If Not String.IsNullOrEmpty(firstObject.BtAddress1) OrElse bBtAddress1 Then
                    obj.BtAddress1 = firstObject.BtAddress1
                End If
                If Not String.IsNullOrEmpty(firstObject.BtAddress2) OrElse bBtAddress2 Then
                    obj.BtAddress2 = firstObject.BtAddress2
                End If
                If Not String.IsNullOrEmpty(firstObject.BtCity) OrElse bBtCity Then
                    obj.BtCity = firstObject.BtCity
                End If
                If Not String.IsNullOrEmpty(firstObject.BtState) OrElse bBtState Then
                    obj.BtState = firstObject.BtState
                End If
                If Not String.IsNullOrEmpty(firstObject.BtZip) OrElse bBtZip Then
                    obj.BtZip = firstObject.BtZip
                End If
                If Not firstObject.BtCountryInfo.IsEmpty OrElse bBtCountry Then
                    obj.BtCountryInfo = firstObject.BtCountryInfo
                End If

                If firstObject.CampaignId <> Guid.Empty OrElse bCampaign Then
                    obj.CampaignId = firstObject.CampaignId
                End If
                If firstObject.LeadSourceID <> Guid.Empty OrElse bLeadSource Then
                    obj.LeadSourceID = firstObject.LeadSourceID
                End If

                ' Each detail field is merged from the edited template and its pre-edit baseline,
                ' letting the merge tell user changes from untouched mixed values.
                If firstObject.DetailDatas.Count > 0 Then
                    For i = 0 To firstObject.DetailDatas.Count - 1

                        obj.DetailDatas(i).ReplaceValueForGroupEditMerge(
                            firstObject.DetailDatas(i), originalFirstObject.DetailDatas(i))
                    Next
                End If

                ' Each row is solidified and saved on its own. If one throws, the rows before it
                ' are already saved, the exception leaves GroupEdit, and Finally still closes the
                ' wait window.
                obj.SolidifyUpdate(True)
                obj.SaveObject()
            Next

            ' The collection save and the main-form binding refresh run only after every row has
            ' saved.
            quot.SaveObject()
            WellaBexApp.MainForm.UpdateCurrentBindings()
            Finally
                ActionHelper.CloseWait()
            End Try
        End Using

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Always True, so the base view treats this list as editable.
    ''' </summary>
    Protected Overrides ReadOnly Property IsUpdateableDataSource() As Boolean
        Get
            Return True
        End Get
    End Property

#Region " Converting selected objects "

    ''' <summary>
    ''' Copies quotation values onto a new sale, with today as the order date. The bill-to address
    ''' is copied only when present. The description fallback runs after copying, so an empty
    ''' description becomes "Converted from Quotation Q-1001" for quote number Q-1001. Detail data
    ''' is imported last.
    ''' </summary>
    Private Shared Sub FillSale(ByVal saleObj As Sale, ByVal opp As Quotation)
        saleObj.OrderDate = Date.Today
        saleObj.Description = opp.Description
        saleObj.Note = opp.Note
        saleObj.TaxRate = opp.RatePercent
        saleObj.ShipmentAndHandling = opp.SH
        saleObj.TermId = opp.TermId
        If opp.BtAddress.HasValue Then
            saleObj.SetAddress(opp.BtAddress)
        End If

        If String.IsNullOrEmpty(saleObj.Description) Then
            saleObj.Description = "Converted from Quotation " & opp.QuoteNumber
        End If

        ' Import detail datas
        saleObj.DetailDatas.Import(opp.DetailDatas)
    End Sub

    ''' <summary>
    ''' Opportunities get only the date, description and details; a non-empty quotation note becomes
    ''' a separate OpportunityNote, and tax, S&amp;H and addresses are not carried over.
    ''' </summary>
    Private Shared Sub FillOpportunity(ByVal saleObj As Opportunity, ByVal opp As Quotation)
        saleObj.EnteredDate = Date.Today
        saleObj.Description = opp.Description

        If Not String.IsNullOrEmpty(opp.Note) Then
            Dim noteObj As OpportunityNote = saleObj.Notes.AddNew
            noteObj.Note = opp.Note
        End If

        If String.IsNullOrEmpty(saleObj.Description) Then
            saleObj.Description = "Converted from Quotation " & opp.QuoteNumber
        End If

        ' Import detail datas
        saleObj.DetailDatas.Import(opp.DetailDatas)
    End Sub

#End Region

#Region " IExportableToExcel Members "

    ''' <summary>
    ''' Adds the contact name, captioned "Contact", to the columns of the exported report.
    ''' </summary>
    Protected Overrides Function ExportReportAddColumns() As IEnumerable(Of KeyValuePair(Of String, String))
        Return {New KeyValuePair(Of String, String)("QuoteContactName", "Contact")}
    End Function

#End Region

    ''' <summary>
    ''' Dispatches toolbar commands by key. Any exception from a command is caught here and shown
    ''' through ShowEx instead of propagating.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Try
            Select Case e.Command.Key
                Case Me.cmdExcelExport.Key
                    ' A Nothing table means there was nothing to export; otherwise the table is
                    ' disposed after the export.
                    Using t = GetXlsExportTable("Quotations", -1)
                        If Not IsNothing(t) Then
                            ActionHelper.ExportToXls(t, Me.ParentForm)
                        End If
                    End Using
                Case Me.cmdQuoteReport.Key
                    ' The report opens only for the current row, and only when that row has a
                    ' bound quotation.
                    If GridEX.CurrentRow IsNot Nothing AndAlso GridEX.CurrentRow.DataRow IsNot Nothing Then
                        Using oForm As New QuotationReportForm(CType(GridEX.CurrentRow.DataRow, Quotation))
                            oForm.ShowDialog(Me)
                        End Using
                    End If
                Case Me.cmdConvertToSale.Key
                    ConvertToSale(Of Quotation)(CommonData.ObjectTypeID.QuotationID, AddressOf FillSale)
                Case Me.cmdConvertToOpportunity.Key
                    ConvertToOpportunity(Of Quotation)(CommonData.ObjectTypeID.QuotationID, AddressOf FillOpportunity, False)
                Case Me.cmdDuplicate.Key
                    ' The returned ids are the inserted duplicates. With none, no folder or view
                    ' refresh happens.
                    Dim ids = Me.DuplicateWithUi(Of Quotation)(GetGridAdapter, AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)
                    If ids.Any Then
                        ' Invalidate entire folder (because we don't know the current sort)
                        WellaBexApp.RootFolder.QuotationsFolder.Invalidate(True)
                        ' Invalidate only affected views
                        WellaBexApp.RootFolder.UpdateViewsCascade(ids, BusinessLayer.BusinessObjectType.Quotation, BusinessLayer.ObjectUpdateMode.Insert)
                    End If
            End Select
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

#Region "Duplicate support"

    ''' <summary>
    ''' Builds the duplicate as a new quotation populated from the source through DuplicateFrom.
    ''' </summary>
    Private Shared Function DuplicateSelectedObject(source As Quotation) As Quotation
        Dim item = BusinessLayer.Quotation.NewQuotation
        item.DuplicateFrom(source, True)
        Return item
    End Function

    ''' <summary>
    ''' The form opens in AddNew mode bound directly to the object it is given, so saving it inserts
    ''' that object.
    ''' </summary>
    Private Shared Function DuplicateForm(source As Quotation) As DataForm
        Dim form = New QuotationsDataForm(DataFormMode.AddNew)
        form.Text = "Duplicate Quotation"
        form.DataSource = source
        Return form
    End Function

#End Region

End Class
