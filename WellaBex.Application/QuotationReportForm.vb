' Lets the user manage and run quotation report layouts stored as .repx files in a templates
' folder, feeding each one a DataSet built from the current quotation. On load it restores the
' sender's own contact details, either stored per user as XML through ConnectionManager or read
' from application settings, and then lists the layout files. The New, Edit, Print and PDF actions
' each create or load an XtraReport, bind it to GetDataSet with the item table as data member, and
' open the designer, a preview or the export form. Edit, Print and PDF first write the contact
' text boxes back through SaveTemplate. Rename and delete act directly on the files and then
' rebuild the list through LoadReports.
Imports System.IO
Imports System.ComponentModel.Design
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraReports.UserDesigner
Imports System.Xml.Serialization
Imports WellaBex.BusinessLayer

''' <summary>
''' Form that binds one Quotation to report layouts; the quotation is fixed for the form's lifetime
''' and read each time GetDataSet runs.
''' </summary>
Public Class QuotationReportForm

    Public Sub New(ByVal quote As Quotation)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _quote = quote
        ' Runs once, before the form is shown, so the tax, subtotal and total values copied into
        ' the dataset come from freshly calculated figures.
        _quote.UpdateCalculations()

        Me.Text = "Quotation Reporting"
    End Sub

    ''' <summary>
    ''' Shown in the designer and preview titles; it is overwritten by whichever report was last
    ''' created or opened.
    ''' </summary>
    Private _reportName As String = "Quotation Report"
    ''' <summary>
    ''' Subfolder name passed to WellaBexApp.GetTemplatesFolder; every listed, created, renamed and
    ''' deleted .repx lives there.
    ''' </summary>
    Private _folderName As String = "QuotationReports"
    Private _quote As Quotation
    ''' <summary>
    ''' Shared across all instances, so the serializer for the template type is built once and
    ''' reused by OnLoad and SaveTemplate.
    ''' </summary>
    Private Shared xmlSer As New XmlSerializer(GetType(QuotationReportInfoTemplate))
    ''' <summary>
    ''' Fixed key under which the contact details are read and written per user, so OnLoad and
    ''' SaveTemplate address the same stored record.
    ''' </summary>
    Private Shared ReadOnly TemplateId As New Guid("44FF4470-137E-4F4D-B8C5-73ECF128678F")

    ''' <summary>
    ''' The base OnLoad runs first, then the contact fields are filled, and only then is the report
    ''' list built.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        Dim reportInfoTemplate As String
        ' Returns the XML saved by an earlier SaveTemplate call, or nothing when this user has
        ' never saved one.
        reportInfoTemplate = ConnectionManager.Instance.GetUserTemplate(TemplateId)

        Dim template As QuotationReportInfoTemplate
        If Not String.IsNullOrEmpty(reportInfoTemplate) Then
            ' A stored value that fails to deserialize is ignored silently, so a bad record does
            ' not stop the form from opening.
            Try
                Using sw = New StringReader(reportInfoTemplate)
                    template = DirectCast(xmlSer.Deserialize(sw), QuotationReportInfoTemplate)
                End Using
            Catch
            End Try
        End If

        ' Application settings are used only when no stored record exists at all; an empty string
        ' skips both the deserialization and this fallback.
        If reportInfoTemplate Is Nothing Then
            With My.Settings
                template.Address = .MyAddress
                template.Address2 = .MyAddress2
                template.City = .MyCity
                template.Company = .MyCompany
                template.Email = .MyEmail
                template.Name = .MyName
                template.Phone = .MyPhone
                template.Zip = .MyZip
            End With
        End If

        With template
            txtAddress.Text = .Address
            txtAddress2.Text = .Address2
            txtCity.Text = .City
            txtCompany.Text = .Company
            txtEmail.Text = .Email
            txtName.Text = .Name
            txtPhone.Text = .Phone
            txtState.Text = .State
            txtZip.Text = .Zip
        End With

        ' Errors while styling the form or reading the folder are shown to the user, but the form
        ' still opens.
        Try
            WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
            LoadReports()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads list of existed reports into listview
    ''' </summary>
    Private Sub LoadReports()
        ' The folder is created on first use, and Refresh updates the DirectoryInfo so the
        ' GetFiles call that follows sees the new folder.
        Dim dirInfo = New DirectoryInfo(GetReportsFolder())
        If Not dirInfo.Exists Then
            dirInfo.Create()
            dirInfo.Refresh()
        End If
        ' Clear empties the item list, so every call rebuilds the list from the files currently on
        ' disk.
        lvReports.Clear()
        For Each fileInfo In dirInfo.GetFiles("*.repx")
            ' Strips the extension to get the display name, e.g. "Invoice.repx" has length 12 and
            ' extension length 5, giving "Invoice"; a file named only ".repx" yields an empty name
            ' and is skipped.
            Dim reportName = fileInfo.Name.Substring(0, fileInfo.Name.Length - fileInfo.Extension.Length)
            If String.IsNullOrEmpty(reportName) Then Continue For

            Dim lvItem As ListViewItem = lvReports.Items.Add(reportName, 0)
            ' Each item is also placed in the first list group, so the ListView must have at least
            ' one group defined.
            lvReports.Groups(0).Items.Add(lvItem)
            ' The full path is kept in Tag; edit, print, PDF, rename and delete all read the file
            ' location from here.
            lvItem.Tag = fileInfo.FullName
        Next
        ' After sorting, the first item is selected, which raises SelectedIndexChanged and enables
        ' the action buttons.
        If lvReports.Items.Count > 0 Then
            lvReports.Sort()
            lvReports.Items(0).Selected = True
        End If
    End Sub


    ''' <summary>
    ''' Builds the data source given to every report: one row of sender details, one row of
    ''' quotation header data, one row per item, one row of custom fields, and the contact and
    ''' account tables from ReportingDataSetHelper.
    ''' </summary>
    Private Function GetDataSet() As DataSet
        Dim ds = New DataSet("DataSet")

        Dim dtI = New DataTable("MyDetails")

        dtI.Columns.Add("MyCompany")
        dtI.Columns.Add("MyName")
        dtI.Columns.Add("MyPhone")
        dtI.Columns.Add("MyEMail")
        dtI.Columns.Add("MyAddress")
        dtI.Columns.Add("MyAddress2")
        dtI.Columns.Add("MyCity")
        dtI.Columns.Add("MyState")
        dtI.Columns.Add("MyZip")
        dtI.Columns.Add("MyFullAddress")

        ' Values are passed in column order; the last value joins street and city line, e.g. "12
        ' Main St" then a new line with "Springfield, IL 62701".
        With dtI.Rows
            .Add(txtCompany.Text, txtName.Text, txtPhone.Text, txtEmail.Text, txtAddress.Text,
                 txtAddress2.Text, txtCity.Text, txtState.Text, txtZip.Text, String.Format("{0}" & Environment.NewLine & "{1}, {2} {3}", txtAddress.Text, txtCity.Text, txtState.Text, txtZip.Text))
        End With


        Dim dtQ = New DataTable("QuotationDetails")
        dtQ.Columns.Add("QuoteNumber")
        dtQ.Columns.Add("QuoteDescription")
        dtQ.Columns.Add("QuoteAccount")
        dtQ.Columns.Add("QuoteContact")
        dtQ.Columns.Add("QuoteEnterDate", GetType(DateTime))
        dtQ.Columns.Add("QuoteExpDate", GetType(DateTime))
        dtQ.Columns.Add("QuoteStatus")
        dtQ.Columns.Add("QuoteTerm")
        dtQ.Columns.Add("ShipToAddress1")
        dtQ.Columns.Add("ShipToAddress2")
        dtQ.Columns.Add("ShipToCity")
        dtQ.Columns.Add("ShipToState")
        dtQ.Columns.Add("ShipToZip")
        dtQ.Columns.Add("BillToAddress1")
        dtQ.Columns.Add("BillToAddress2")
        dtQ.Columns.Add("BillToCity")
        dtQ.Columns.Add("BillToState")
        dtQ.Columns.Add("BillToZip")
        dtQ.Columns.Add("QuoteNote")
        dtQ.Columns.Add("QuoteTaxRate", GetType(Single))
        dtQ.Columns.Add("QuoteTax", GetType(Decimal))
        dtQ.Columns.Add("QuoteS&H", GetType(Decimal))
        dtQ.Columns.Add("QuoteSubTotal", GetType(Double))
        dtQ.Columns.Add("QuoteTotal", GetType(Double))
        dtQ.Columns.Add("ShipToFullAddress1")
        dtQ.Columns.Add("ShipToFullAddress2")
        dtQ.Columns.Add("BillToFullAddress1")
        dtQ.Columns.Add("BillToFullAddress2")

        ' Each full address pairs one street line with the shared city, state and zip, so the two
        ' variants differ only in the first line.
        Dim ShipToFullAddress1 As String = String.Format("{0}" & Environment.NewLine & "{1}, {2} {3}", _quote.StAddress1, _quote.StCity, _quote.StState, _quote.StZip)
        Dim ShipToFullAddress2 As String = String.Format("{0}" & Environment.NewLine & "{1}, {2} {3}", _quote.StAddress2, _quote.StCity, _quote.StState, _quote.StZip)
        Dim BillToFullAddress1 As String = String.Format("{0}" & Environment.NewLine & "{1}, {2} {3}", _quote.BtAddress1, _quote.BtCity, _quote.BtState, _quote.BtZip)
        Dim BillToFullAddress2 As String = String.Format("{0}" & Environment.NewLine & "{1}, {2} {3}", _quote.BtAddress2, _quote.BtCity, _quote.BtState, _quote.BtZip)

        With dtQ.Rows
            ' Argument order must match the order in which the columns were added above, because
            ' Rows.Add assigns values by position.
            .Add(_quote.QuoteNumber, _quote.Description, _quote.AccountName,
                                    _quote.ContactName, _quote.QuoteDate, _quote.ExpDate, _quote.Status,
                                    _quote.TermName, _quote.StAddress1, _quote.StAddress2, _quote.StCity,
                                    _quote.StState, _quote.StZip, _quote.BtAddress1, _quote.BtAddress2,
                            _quote.BtCity, _quote.BtState, _quote.BtZip, _quote.Note, _quote.Rate, _quote.Tax,
                                    _quote.SH, _quote.SubTotal, _quote.Total, ShipToFullAddress1, ShipToFullAddress2, BillToFullAddress1, BillToFullAddress2)
        End With

        Dim dtItems = New DataTable("QuotationItemDetails")


        dtItems.Columns.Add("ItemIndex", GetType(Integer))
        dtItems.Columns.Add("ItemNumber")
        dtItems.Columns.Add("ItemName")
        dtItems.Columns.Add("ItemDescription")
        dtItems.Columns.Add("ItemUnitOfMeasure")
        dtItems.Columns.Add("ItemQuantity", GetType(Double))
        dtItems.Columns.Add("ItemDiscount", GetType(Decimal))
        dtItems.Columns.Add("ItemListPrice", GetType(Double))
        dtItems.Columns.Add("ItemPrice", GetType(Double))
        dtItems.Columns.Add("ItemTotal", GetType(Decimal))

        dtItems.Columns.Add("ItemCost", GetType(Decimal))
        dtItems.Columns.Add("ItemWeight", GetType(Double))
        dtItems.Columns.Add("ItemUnitMode", GetType(String))
        dtItems.Columns.Add("ItemRawQty", GetType(Double))
        dtItems.Columns.Add("ItemUnitQty", GetType(Double))

        dtItems.Columns.Add("ItemGroupCurrent", GetType(String))
        dtItems.Columns.Add("ItemGroupPath", GetType(String))
        dtItems.Columns.Add("ItemGroup1", GetType(String))
        dtItems.Columns.Add("ItemGroup2", GetType(String))
        dtItems.Columns.Add("ItemGroup3", GetType(String))

        ' Running row number written as ItemIndex; it counts 1, 2, 3 in the sorted order below,
        ' whatever the quote item's own ItemIndex holds.
        Dim i As Integer = 0

        Dim dictionaryUnitQtyModeIdWithDescription As Dictionary(Of UnitQtyMode, String) = Item.ListAllUnitQtyModes().ToDictionary(Function(x) x.Key, Function(x) x.Value)

        ' Items are ordered by their index, then by item number, so the numbering in the table
        ' follows this order.
        For Each ri In _quote.Items.OrderBy(Function(x) x.ItemIndex).ThenBy(Function(x) x.ItemNumber)
            i += 1
            Dim UnitQtyModeDescription As String
            ' NoUnitQty gives an empty description; a mode with no listed description falls back
            ' to its enum name; every other mode uses the listed text.
            If ri.UnitQtyModeId = UnitQtyMode.NoUnitQty Then
                UnitQtyModeDescription = String.Empty
            ElseIf Not dictionaryUnitQtyModeIdWithDescription.ContainsKey(ri.UnitQtyModeId) Then
                UnitQtyModeDescription = ri.UnitQtyModeId.ToString()
            Else
                UnitQtyModeDescription = dictionaryUnitQtyModeIdWithDescription(ri.UnitQtyModeId)
            End If

            ' Group columns stay empty when the item is no longer in the global cache.
            Dim foundItem = GlobalCache.Instance.GetItems().Find(ri.ItemId)
            Dim ItemGroupCurrent As String = String.Empty
            Dim ItemGroupPath As String = String.Empty
            Dim ItemGroup1 As String = String.Empty
            Dim ItemGroup2 As String = String.Empty
            Dim ItemGroup3 As String = String.Empty
            If foundItem IsNot Nothing Then
                Dim hierarchy = GlobalCache.Instance.GetItemGroups().GetItemGroupHierarchy(foundItem.GroupId)
                ' For a hierarchy of "Tools", "Hand", "Wrenches" this gives current "Wrenches",
                ' path "Tools/Hand/Wrenches" and groups Tools, Hand, Wrenches; with only two
                ' levels the third group is Nothing.
                If hierarchy.Any() Then
                    ItemGroupCurrent = hierarchy.Last()
                    ItemGroupPath = String.Join("/", hierarchy)
                    ItemGroup1 = hierarchy(0)
                    ItemGroup2 = hierarchy.Skip(1).FirstOrDefault()
                    ItemGroup3 = hierarchy.Skip(2).FirstOrDefault()
                End If
            End If

            dtItems.Rows.Add(i, ri.ItemNumber, ri.ItemName, ri.Description,
                             ri.UofM, ri.Quantity, ri.Discount, ri.ListPrice,
                             ri.DiscountedPrice, ri.TotalPrice, ri.ItemCost, ri.ItemWeight, UnitQtyModeDescription, ri.RawQty, ri.UnitQty, ItemGroupCurrent, ItemGroupPath, ItemGroup1, ItemGroup2, ItemGroup3)

        Next

        ' Sorts only the default view; the rows themselves stay in the order they were added.
        dtItems.DefaultView.Sort = "ItemIndex, ItemNumber, ItemName"
        Dim dtQuoteDetails = New DataTable("QuotationCustomFields")


        ' Adds one column per custom field. A repeated field name gets a numeric suffix, e.g.
        ' three fields named "Due" become "Due", "Due_1" and "Due_2", so columns keep the same
        ' order and count as DetailDatas.
        For Each dd In _quote.DetailDatas
            Dim colCaption = String.Copy(dd.FieldName)
            Dim dc As DataColumn = Nothing
            If dtQuoteDetails.Columns.Contains(colCaption) Then
                Dim nb As Integer = 1
                While dc Is Nothing
                    Dim colCaptionNb = String.Format("{0}_{1}", colCaption, nb)
                    If Not dtQuoteDetails.Columns.Contains(colCaptionNb) Then
                        dc = dtQuoteDetails.Columns.Add(colCaptionNb)
                    Else : nb += 1
                    End If
                End While
            Else
                dc = dtQuoteDetails.Columns.Add(colCaption)
            End If


            ' DateTime maps to DateTime; Number, Percent and Currency map to Double; any other
            ' field type is stored as String.
            Select Case dd.FieldType
                Case "DateTime"
                    dc.DataType = GetType(DateTime)
                Case "Number"
                    dc.DataType = GetType(Double)

                Case "Percent"
                    dc.DataType = GetType(Double)
                Case "Currency"
                    dc.DataType = GetType(Double)

                Case Else
                    dc.DataType = GetType(String)
            End Select
        Next

        ' A single row holds every custom field; values are set by column position, which works
        ' because the columns were added in the same order as DetailDatas.
        Dim drQ As DataRow = dtQuoteDetails.NewRow

        For intCounter = 0 To _quote.DetailDatas.Count - 1
            Dim _currentObj = _quote.DetailDatas(intCounter)
            Try
                Dim objValue As Object
                ' The setting chooses whether the value is read from FieldValue or from Data.
                If ConnectionManager.CustomFieldsExplicit() Then
                    objValue = UserFieldsHelper.GetObjValue(_currentObj.FieldType, _currentObj.FieldValue, _currentObj.DetailFieldId)
                Else
                    objValue = UserFieldsHelper.GetObjValue(_currentObj.FieldType, _currentObj.Data, _currentObj.DetailFieldId)
                End If

                If objValue IsNot Nothing Then
                    Dim strValue As String = TryCast(objValue, String)
                    ' Empty strings and missing values leave the cell as DBNull. A field that
                    ' fails to convert is logged and left empty while the remaining fields are
                    ' still filled.
                    If strValue Is Nothing OrElse (strValue <> "") Then
                        drQ(intCounter) = objValue
                    End If
                End If
            Catch ex As Exception
                GCF.LogService.Notify(ex, "")
            End Try
        Next

        dtQuoteDetails.Rows.Add(drQ)

        ' Table order in the DataSet follows the order of these Add calls; the reports bind tables
        ' by name through DataMember.
        ds.Tables.Add(dtI)
        ds.Tables.Add(dtQ)
        ds.Tables.Add(dtItems)
        ds.Tables.Add(dtQuoteDetails)

        ''add columns for Contact
        ds.Tables.Add(ReportingDataSetHelper.GetDataTableContact(_quote.ContactId))

        ''add columns for Accounts
        ds.Tables.Add(ReportingDataSetHelper.GetDataTableAccount(_quote.AccountId))

        Return ds

    End Function

    ''' <summary>
    ''' The second argument is passed through as True to GetTemplatesFolder.
    ''' </summary>
    Private Function GetReportsFolder() As String
        Return WellaBexApp.GetTemplatesFolder(_folderName, True)
    End Function

    Private Sub lvReports_KeyUp(sender As Object, e As KeyEventArgs) Handles lvReports.KeyUp

    End Sub

    ''' <summary>
    ''' Double-clicking an item runs the same path as the Print button.
    ''' </summary>
    Private Sub lvReports_DoubleClick(sender As Object, e As EventArgs) Handles lvReports.DoubleClick
        btnPrintReport_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Renames the .repx file on disk; the list item is rebuilt from disk instead of being edited
    ''' in place.
    ''' </summary>
    Private Sub lvReports_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lvReports.AfterLabelEdit
        Try
            ' Set first, so the ListView never keeps the typed label; after a successful rename,
            ' LoadReports shows the new file name.
            e.CancelEdit = True
            Dim SelectedReportFullName As String = CType(lvReports.Items(e.Item).Tag, String)
            ' An empty label, or one equal to the current name ignoring case, leaves the file
            ' untouched.
            If String.IsNullOrEmpty(e.Label) OrElse e.Label.Equals(lvReports.Items(e.Item).Text, StringComparison.InvariantCultureIgnoreCase) Then
                Return
            End If
            ' RenameFile takes only the new file name, so the file stays in the same folder with
            ' the .repx extension added.
            My.Computer.FileSystem.RenameFile(SelectedReportFullName, e.Label & ".repx")
            LoadReports()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Buttons that act on a report are enabled only while an item is selected.
    ''' </summary>
    Private Sub lvReports_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvReports.SelectedIndexChanged
        Try
            If lvReports.SelectedItems.Count > 0 Then
                EnableButtons()
            Else
                DisableButtons()
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub EnableButtons()
        btnDeletReport.Enabled = True
        btnEditReport.Enabled = True
        btnPrintReport.Enabled = True
        btnPDF.Enabled = True
    End Sub

    Private Sub DisableButtons()
        btnDeletReport.Enabled = False
        btnEditReport.Enabled = False
        btnPrintReport.Enabled = False
        btnPDF.Enabled = False
    End Sub

    Protected Function GetNewReportName() As String
        Return "New Report"
    End Function

    Private Sub btnNewReport_Click(sender As Object, e As EventArgs) Handles btnNewReport.Click
        Try
            Using frm = New CreateSimpleItemForm()
                frm.Text = "New Report Name"
                frm.ItemCaption = "Report name"

                If frm.ShowDialog(Me) = DialogResult.OK Then
                    Cursor = Cursors.WaitCursor
                    ' The name typed in the dialog becomes the window title and the file name for
                    ' the new layout.
                    _reportName = String.Copy(frm.ItemName)
                    Dim report = New XtraReport()
                    report.Name = GetNewReportName()
                    report.DataSource = GetDataSet()
                    ' The detail band iterates item rows; the other tables remain reachable as
                    ' data members of the same DataSet.
                    report.DataMember = "QuotationItemDetails"

                    Using designer As XRDesignFormEx = New XRDesignFormEx()
                        designer.OpenReport(report)
                        ' Setting FileName makes the designer save into the reports folder under
                        ' the chosen name, so LoadReports lists the new file after the designer
                        ' closes.
                        designer.FileName = String.Format("{0}\{1}.repx", GetReportsFolder(), frm.ItemName)
                        ' The handler resets the title to include _reportName whenever the
                        ' designer changes its text; it is removed once the dialog closes.
                        AddHandler designer.TextChanged, AddressOf designer_TextChanged
                        designer.Text = "Report Designer - " & _reportName
                        ' Gets the report's root designer from its design host so its verbs can be
                        ' searched for the report wizard.
                        Dim host As IDesignerHost = CType(report.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
                        Dim rootDesigner As ComponentDesigner = CType(host.GetDesigner(report), ComponentDesigner)
                        Dim reportWizard As DesignerVerb = GetVerbByText(rootDesigner.Verbs, DesignSR.Verb_ReportWizard)
                        ' Runs the report wizard on the new report before the designer window
                        ' opens.
                        reportWizard.Invoke()
                        designer.ShowDialog()
                        RemoveHandler designer.TextChanged, AddressOf designer_TextChanged
                    End Using

                    LoadReports()
                    Cursor = Cursors.Default
                End If
            End Using
        Catch ex As Exception
            Cursor = Cursors.Default
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the contact fields first, so the dataset and the stored record reflect the current
    ''' text boxes.
    ''' </summary>
    Private Sub btnEditReport_Click(sender As Object, e As EventArgs) Handles btnEditReport.Click
        Try
            If lvReports.SelectedItems.Count <= 0 Then Return
            Cursor = Cursors.WaitCursor

            SaveTemplate()
            _reportName = lvReports.SelectedItems(0).Text
            Dim report = XtraReport.FromFile(lvReports.SelectedItems(0).Tag.ToString(), True)
            ' When no report could be loaded from the file, the delete handler runs, asking for
            ' confirmation before removing the file, and then the list is rebuilt.
            If report Is Nothing Then
                btnDeletReport_Click(sender, e)
                LoadReports()
                Return
            End If
            report.DataSource = GetDataSet()
            report.DataMember = "QuotationItemDetails"

            Using designer As XRDesignFormEx = New XRDesignFormEx()
                designer.OpenReport(report)
                designer.FileName = lvReports.SelectedItems(0).Tag.ToString()
                AddHandler designer.TextChanged, AddressOf designer_TextChanged
                designer.Text = "Report Designer - " & _reportName
                designer.ShowDialog()
                RemoveHandler designer.TextChanged, AddressOf designer_TextChanged
            End Using
            LoadReports()
            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub btnPrintReport_Click(sender As Object, e As EventArgs) Handles btnPrintReport.Click
        Try
            ' Runs before the selection check, so the contact fields are saved even when no report
            ' is selected.
            SaveTemplate()

            If lvReports.SelectedItems.Count <= 0 Then Return
            Cursor = Cursors.WaitCursor

            _reportName = lvReports.SelectedItems(0).Text
            ' Using disposes the loaded report once the preview dialog has closed.
            Using report = XtraReport.FromFile(lvReports.SelectedItems(0).Tag.ToString(), True)

                report.DataSource = GetDataSet()
                report.DataMember = "QuotationItemDetails"


                Using preview As ReportPrintTool = New ReportPrintTool(report)

                    ''Disable Export button on preview form
                    With preview
                        ' Hides the export command in the preview, so output can be printed but
                        ' not exported from here.
                        Dim ps As PrintingSystemBase = .PrintingSystem
                        ps.SetCommandVisibility(PrintingSystemCommand.ExportFile,
                                                              CommandVisibility.None)

                        .ShowPreviewDialog()
                    End With

                End Using


            End Using

            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub btnPDF_Click(sender As Object, e As EventArgs) Handles btnPDF.Click
        Try
            SaveTemplate()

            If lvReports.SelectedItems.Count <= 0 Then Return

            Dim reportTag As Object = lvReports.SelectedItems(0).Tag
            ' A selected item with no stored path does nothing.
            If reportTag Is Nothing Then Return

            ' The disposable returned by ShowHourglass is released when the block ends, after the
            ' export dialog closes or an error is shown.
            Using uiD As IDisposable = UIUtils.ShowHourglass(Me)
                Try
                    _reportName = lvReports.SelectedItems(0).Text
                    Dim report As XtraReport = Nothing
                    report = XtraReport.FromFile(reportTag.ToString(), True)

                    report.DataSource = GetDataSet()
                    report.DataMember = "QuotationItemDetails"

                    Using exportForm = New QuotationReportExport()
                        With exportForm
                            ' The export form receives the quotation's contact, the quotation, the
                            ' report name and the bound report.
                            .Init(Contact.GetContact(_quote.ContactId), _quote, _reportName, report)
                            .ShowDialog(Me)
                        End With
                    End Using
                Catch ex As Exception
                    GCF.LogService.ShowEx(ex)
                End Try
            End Using

        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub btnDeletReport_Click(sender As Object, e As EventArgs) Handles btnDeletReport.Click
        Try
            ' Deletes only after the user confirms; Cancel is the default button, so pressing
            ' Enter does not delete.
            If lvReports.SelectedItems.Count > 0 AndAlso
                 WellaBexApp.Show(String.Format("Do you want to delete report {0}?", lvReports.SelectedItems(0).Text),
                                     MessageBoxButtons.OKCancel, MessageBoxIcon.Question,
                                     MessageBoxDefaultButton.Button2) = DialogResult.OK Then
                ' Removes the file named by the selected item's Tag; LoadReports then rebuilds the
                ' list without it.
                IO.File.Delete(CType(lvReports.SelectedItems(0).Tag, String))
                LoadReports()
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first verb whose text exactly matches, or Nothing when no verb matches.
    ''' </summary>
    Private Function GetVerbByText(ByVal coll As DesignerVerbCollection, ByVal text As String) As DesignerVerb
        For Each verb As DesignerVerb In coll
            If verb.Text = text Then Return verb
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Keeps the designer title as "Report Designer - " plus the current report name whenever the
    ''' designer changes its text.
    ''' </summary>
    Private Sub designer_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(sender, Control).Text = "Report Designer - " & _reportName
    End Sub

    Private Sub preview_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        DirectCast(sender, Control).Text = "Report Preview - " & _reportName
    End Sub

    ''' <summary>
    ''' Serializes the current contact text boxes as XML and stores them under TemplateId, which
    ''' OnLoad reads back when the form next opens.
    ''' </summary>
    Private Sub SaveTemplate()
        Dim template As New QuotationReportInfoTemplate
        With template
            .Address = txtAddress.Text
            .Address2 = txtAddress2.Text
            .City = txtCity.Text
            .Company = txtCompany.Text
            .Email = txtEmail.Text
            .Name = txtName.Text
            .Phone = txtPhone.Text
            .State = txtState.Text
            .Zip = txtZip.Text
        End With

        Dim sb = New System.Text.StringBuilder()
        Using sw = New StringWriter(sb)
            xmlSer.Serialize(sw, template)
        End Using

        ConnectionManager.Instance.UpdateUserTemplate(TemplateId, sb.ToString)
    End Sub


End Class
