' Shows a dashboard of DevExpress charts whose layouts are stored as XML files, loading the data
' they need on a background worker and binding it through one shared DataSet. Before each load,
' LoadFromPath scans every layout for Table.Field references, CreateQueryInfo turns them into
' per-table query parameters, and bgWorker_DoWork runs DisplayDashViewWorkerInner to fetch only
' the referenced tables and fields. When the worker completes, tables from the previous DataSet
' that were not fetched again are carried over, the old DataSet is disposed, and each chart is
' reloaded from its file and bound to the new data. Opportunity sales stage names get a signed,
' zero-padded order prefix so ascending series sorting follows stage order, and the draw events
' strip that prefix again for display. The checked (zoomed) chart is the one that print, save,
' open and edit act on.
Imports DevExpress.XtraCharts
Imports WellaBex.Reporting
Imports System.ComponentModel
Imports DevExpress.XtraCharts.Wizard
Imports System.ComponentModel.Design
Imports System.Globalization

Partial Public Class DashView

#Region "Fields"
    ''' <summary>
    ''' Table names used both as the names of tables in the bound DataSet (AddTable renames fetched
    ''' tables to them) and as the names compared against the Table.Field tokens found in chart
    ''' layouts, so a chart member such as "Opportunities.SalesStageName" only resolves if these
    ''' match.
    ''' </summary>
    Const _tableNameSales As String = "Sales"
    Const _tableNameActivities As String = "Activities"
    Const _tableNameActivitiesCompleted As String = "ActivitiesCompleted"
    Const _tableNameAccounts As String = "Accounts"
    Const _tableNameContacts As String = "Contacts"
    Const _tableNameQuotes As String = "Quotes"
    Const _tableNameOpps As String = "Opportunities"
    Const _tableNameLeads As String = "Leads"

    Const _dataSetName As String = "DataSet"
    ''' <summary>
    ''' The DataSet every chart is bound to; bgWorker_RunWorkerCompleted replaces it with a new
    ''' instance after each load and disposes the old one, and DashView_Disposed disposes the last
    ''' one.
    ''' </summary>
    Private dataset As DataSet = New DataSet(_dataSetName)
    ''' <summary>
    ''' Subfolder holding the chart layout XML files, combined with both RootLocalFolder and the
    ''' templates folder in the code below.
    ''' </summary>
    Const FOLDER_NAME As String = "DashboardSettings"
    ''' <summary>
    ''' Chart waiting for the Chart Wizard, with editChartName as the layout file it is saved back
    ''' to; set by Edit, consumed by CompleteEdit, and cleared by DisplayDashView so an ordinary
    ''' refresh opens no wizard.
    ''' </summary>
    Private editChartControl As ChartControl
    Private editChartName As String

    ''' <summary>
    ''' Parts of the ordered-name format built by CreateOrderedName: a sign character,
    ''' NamedOrderDigits zero-padded digits, this separator, then the name, e.g. "+000003-Proposal".
    ''' </summary>
    Private Const NamedOrderSepChar As Char = "-"c

    Const NamedOrderDigits As Integer = 6

    Const NamedOrderPrefixNegative As Char = "-"c

    Const NamedOrderPrefixPositive As Char = "+"c

    ''' <summary>
    ''' Per layout file name (case-insensitive), the tables and fields its series reference; filled
    ''' by LoadFromPath and read by CreateQueryParameter to decide which tables to fetch.
    ''' </summary>
    Private ReadOnly dictTableUsage As New Dictionary(Of String, ChartUsageInfo)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The same table names as the constants above, in alphabetical order.
    ''' </summary>
    Private Shared ReadOnly allTableNames As String() = New String() {"Accounts", "Activities", "ActivitiesCompleted", "Contacts", "Leads", "Opportunities", "Quotes", "Sales"}

#End Region

#Region "Common"
    ''' <summary>
    ''' Loads a layout from the dashboard folder under RootLocalFolder with no re-save; with chart
    ''' Nothing it only records table usage.
    ''' </summary>
    Private Sub LoadFromPath(ByVal chart As ChartControl, ByVal refPath As String)
        LoadFromPath(chart, refPath, Nothing)
    End Sub

    ''' <summary>
    ''' Path.Combine returns refPath unchanged when refPath is rooted, so a full path from
    ''' SaveFileDialog1 is written as-is, while a bare layout name such as a view's FileName lands
    ''' in the templates folder.
    ''' </summary>
    Private Sub SaveDashboard(ByVal chart As DevExpress.XtraCharts.ChartControl, ByVal refPath As String)
        chart.SaveToFile(System.IO.Path.Combine(WellaBexApp.GetTemplatesFolder(FOLDER_NAME, False), refPath))
    End Sub

    ''' <summary>
    ''' Two modes: with saveFileName empty, refPath is a layout name under the dashboard folder;
    ''' otherwise refPath is a full path chosen by the user and the loaded chart is written to the
    ''' templates folder as saveFileName, replacing that view's stored layout. In both modes the
    ''' file's series are scanned for table usage, and a non-Nothing chart ends up bound to the
    ''' shared DataSet.
    ''' </summary>
    Private Sub LoadFromPath(ByVal chart As ChartControl, ByVal refPath As String, ByVal saveFileName As String)
        Dim Path As String
        If String.IsNullOrEmpty(saveFileName) Then
            ' Template mode reads from RootLocalFolder\DashboardSettings\refPath.
            Path = System.IO.Path.Combine(BusinessLayer.BizUtils.RootLocalFolder, System.IO.Path.Combine(FOLDER_NAME, refPath))
        Else
            Path = refPath
        End If

        ' A missing layout skips loading and usage scanning, but the chart below is still bound to
        ' the DataSet, so it shows whatever series it already had.
        If System.IO.File.Exists(Path) Then
            Try
            ' The raw XML is parsed separately from chart.LoadFromFile because the usage scan
            ' reads series data members straight from the file, and it must also work when chart
            ' is Nothing.
            Dim chartDocBase As System.Xml.XmlDocument = New System.Xml.XmlDocument()
            chartDocBase.Load(Path)



            If chart IsNot Nothing Then
                chart.LoadFromFile(Path)

                'Ensure legend text is set to something sensible
                For i As Integer = 0 To chart.Series.Count - 1
                    Dim sr = chart.Series(i)
                    ' Series without a legend pattern get "{A}" (the point argument), so legends
                    ' show something; in import mode this change is written out by the re-save
                    ' below.
                    If String.IsNullOrEmpty(sr.LegendTextPattern) Then
                        sr.LegendTextPattern = "{A}" ' we could consider filling from SalesStageNameRaw column
                    End If
                Next
            End If


            'extract table usages
            Dim tableUsage = New Dictionary(Of String, HashSet(Of String))(StringComparer.InvariantCultureIgnoreCase)
            ' The union covers series stored directly under Chart and series stored under
            ' Chart/DataContainer, so both layouts of the serialized chart are scanned.
            Dim seriesNodes = chartDocBase.SelectNodes("ChartXmlSerializer/Chart/SeriesSerializable | ChartXmlSerializer/Chart/DataContainer/SeriesSerializable")

            For Each elSeries As System.Xml.XmlElement In seriesNodes
                ' Matches word.word tokens bounded by non-word characters anywhere in the series
                ' XML, e.g. in the attribute value "Opportunities.SalesStageName" t is
                ' Opportunities and f is SalesStageName; fields per table are collected
                ' case-insensitively without duplicates.
                Dim tokenMatches As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(elSeries.InnerXml, "\W(?<t>\w+)\.(?<f>\w+)\W")
                For Each metch As System.Text.RegularExpressions.Match In tokenMatches
                    Dim tableName = metch.Groups("t").Value
                    Dim fieldSet As HashSet(Of String)
                    If tableUsage.ContainsKey(tableName) Then
                        fieldSet = tableUsage(tableName)
                    Else
                        fieldSet = New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
                        tableUsage(tableName) = fieldSet
                    End If
                    fieldSet.Add(metch.Groups("f").Value)
                Next

            Next

            Dim usageInfo = New ChartUsageInfo()
            usageInfo.Tables = (From x In tableUsage Select New ChartTableInfo() With {.TableName = x.Key, .Fields = x.Value.ToArray}).ToArray
            ' The key is the file name of the path actually read, so in import mode usage is
            ' recorded under the chosen file's name rather than under saveFileName.
            dictTableUsage.Item(System.IO.Path.GetFileName(Path)) = usageInfo
            Catch ex As Exception When String.IsNullOrEmpty(saveFileName)
                GCF.LogService.Log(ex, String.Format("Cannot load report from '{0}'", Path))
            End Try
        End If

        If chart IsNot Nothing Then
            Dim filePath As String
            If String.IsNullOrEmpty(saveFileName) Then
                filePath = Nothing
            Else
                ' Import mode creates the templates folder if needed before the chart is saved
                ' into it.
                Dim folderpath As String = WellaBexApp.GetTemplatesFolder(FOLDER_NAME, False)
                If Not System.IO.Directory.Exists(folderpath) Then
                    System.IO.Directory.CreateDirectory(folderpath)
                End If
                filePath = System.IO.Path.Combine(folderpath, saveFileName)
            End If

            Try

                If Not String.IsNullOrEmpty(filePath) Then chart.SaveToFile(filePath)   ' re-save it after setting LegendTextPattern
                ' Binding happens after the optional re-save, and every successful load ends with
                ' the chart bound to the current Me.dataset.
                chart.DataSource = Me.dataset
            Catch ex As Exception
                GCF.LogService.Log(ex, String.Format("Cannot load report from '{0}'", Path))
                Try
                    'ensure grid is empty
                    If chart.DataSource IsNot Me.dataset Then
                        chart.Series.Clear()
                        chart.DataSource = Me.dataset
                    End If
                Catch ex2 As Exception
                    GCF.LogService.Log(ex2, "Cannot clear series and set dataset")
                End Try

            End Try

            ' Crosshair is turned off after every load, since a loaded layout may enable it.
            chart.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        End If


    End Sub

#End Region

    ''' <summary>
    ''' Exposes a single folder view, "Dashboards", of DashView type.
    ''' </summary>
    Public Overrides Function GetDefinedViews() As FolderView()
        Return New FolderView() {New FolderView("Dashboards", ContentViewType.DashView, "")}
    End Function

    ''' <summary>
    ''' Runs the base handling, then refreshes only when the dashboard search text is empty, filling
    ''' in a missing date bound first.
    ''' </summary>
    Protected Overrides Sub OnFastModeChanged()
        Dim today As Date = Date.Today ' today
        MyBase.OnFastModeChanged()
        If DashLookupView.DashSearch.Search = "" Then

            ' If either bound is not a date, both are reset to the current month: any day in a
            ' month gives the first of that month to the first of the next.
            If Not IsDate(DashLookupView.DashSearch.DateMin) Then
                DashLookupView.DashSearch.DateMin = New Date(today.Year, today.Month, 1)
                DashLookupView.DashSearch.DateMax = DashLookupView.DashSearch.DateMin.Value.AddMonths(1)
            End If
            If Not IsDate(DashLookupView.DashSearch.DateMax) Then
                DashLookupView.DashSearch.DateMin = New Date(today.Year, today.Month, 1)
                DashLookupView.DashSearch.DateMax = DashLookupView.DashSearch.DateMin.Value.AddMonths(1)
            End If
            ' The panel is shown here as well as inside DisplayDashView, which only starts a load
            ' when the worker is idle.
            ShowLoadingPanel()
            DisplayDashView()
        End If

    End Sub

    ''' <summary>
    ''' Rebinding means refetching: the panel is shown and a full background load is started.
    ''' </summary>
    Public Overrides Sub UpdateBindings()
        ShowLoadingPanel()
        DisplayDashView()
    End Sub

    Public Overrides Function UpdateChanges() As Boolean


    End Function

    Protected Overrides Sub OnFolderViewChanged()

    End Sub

    Public Overrides ReadOnly Property Printable() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The first load starts once the control is loaded, using the month range set in the
    ''' constructor.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ShowLoadingPanel()
        DisplayDashView()
    End Sub

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.DashboardID
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim today As Date = Date.Today ' today
        ' Default range is the current calendar month, from its first day up to the first day of
        ' the next month.
        DashLookupView.DashSearch.DateMin = New Date(today.Year, today.Month, 1)
        DashLookupView.DashSearch.DateMax = DashLookupView.DashSearch.DateMin.Value.AddMonths(1)

        ' Ascending series sorting combined with the ordered stage names produced in
        ' DisplayDashViewWorkerInner makes sales stages sort by SalesStageOrder instead of
        ' alphabetically.
        For Each d In AllDashViews()
            d.Chart.SeriesSorting = SortingMode.Ascending
        Next

    End Sub

#Region "Printing"

    ''' <summary>
    ''' Print a chart
    ''' </summary>
    ''' <param name="chart">The chart the print</param>
    Public Sub PrintChart(ByVal chart As ChartControl)
        ' IsPrintingAvailable is false when the DevExpress printing library cannot be loaded; the
        ' user is told and nothing is printed.
        If Not chart.IsPrintingAvailable Then
            MessageBox.Show("The 'DevExpress.XtraPrinting.vX.Y.dll' is not found", "Error")
            Return
        End If

        ' Print the chart.
        chart.Print()
    End Sub

    ''' <summary>
    ''' Show chart print preview
    ''' </summary>
    ''' <param name="chart">The chart for preview</param>
    Public Sub ShowChartPreview(ByVal chart As ChartControl)
        If Not chart.IsPrintingAvailable Then
            MessageBox.Show("The 'DevExpress.XtraPrinting.vX.Y.dll' is not found", "Error")
            Return
        End If

        ' Invoke Print Preview.
        chart.ShowPrintPreview()

    End Sub
    ''' <summary>
    ''' Previews only the zoomed chart, checking the checkboxes in order 1 to 4 and taking the first
    ''' one checked.
    ''' </summary>
    Public Overrides Sub PrintPreview(ByVal ownerForm As System.Windows.Forms.Form)
        If UiCheckBox1.Checked Then
            ShowChartPreview(DashChart1)
        ElseIf UiCheckBox2.Checked Then
            ShowChartPreview(DashChart2)
        ElseIf UiCheckBox3.Checked Then
            ShowChartPreview(DashChart3)
        ElseIf UiCheckBox4.Checked Then
            ShowChartPreview(DashChart4)
        Else
            WellaBexApp.Show(Me, "To Print Preview a Chart, Please click in the chart to zoom on it", _
                     "Wellabex", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Prints the first checked chart in order 1 to 4, or asks the user to zoom one first.
    ''' </summary>
    Public Overrides Sub Print()
        If UiCheckBox1.Checked Then
            PrintChart(DashChart1)
        ElseIf UiCheckBox2.Checked Then
            PrintChart(DashChart2)
        ElseIf UiCheckBox3.Checked Then
            PrintChart(DashChart3)
        ElseIf UiCheckBox4.Checked Then
            PrintChart(DashChart4)
        Else
            WellaBexApp.Show(Me, "To Print a Chart, Please click in the chart to zoom on it", _
                     "Wellabex", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Only prompts for a file name; the chart is written by SaveFileDialog1_FileOk once the user
    ''' confirms.
    ''' </summary>
    Public Overrides Sub Save()
        If UiCheckBox1.Checked Or UiCheckBox2.Checked Or UiCheckBox3.Checked Or UiCheckBox4.Checked Then
            ' The dashboard folder is created first so the dialog can open in it.
            Dim Path As String = System.IO.Path.Combine(BusinessLayer.BizUtils.RootLocalFolder, FOLDER_NAME)
            If Not System.IO.Directory.Exists(Path) Then
                System.IO.Directory.CreateDirectory(Path)
            End If

            SaveFileDialog1.Title = "Please enter a Filename"
            SaveFileDialog1.InitialDirectory = Path
            SaveFileDialog1.DefaultExt = ".xml"
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.Filter = "xml (*.xml) |*.xml"           'Save Code follows

            SaveFileDialog1.ShowDialog()       'Save Code End

        Else
            WellaBexApp.Show(Me, "To Save a Chart, Please click in the chart to zoom on it", _
                     "Wellabex", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Selects the first chart in order
    ''' </summary>
#Region "Change Chart"
    ''' <summary>
    ''' Picks the first checked view in AllDashViews order as the chart to edit, then makes sure
    ''' every table exists in the DataSet before the Chart Wizard opens.
    ''' </summary>
    Public Overrides Function Edit() As Boolean
        editChartControl = Nothing
        For Each d In AllDashViews()
            If d.CheckBox.Checked Then
                editChartControl = d.Chart
                editChartName = d.FileName
                Exit For
            End If
        Next

        If editChartControl Is Nothing Then
            WellaBexApp.Show(Me, "To Edit a Chart, Please click in the chart to zoom on it", _
                    "Wellabex", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' ReplaceSamples marks only tables missing from the current DataSet; if any are missing
        ' they are loaded in the background and CompleteEdit runs from
        ' bgWorker_RunWorkerCompleted.
        Dim query = CreateQueryInfo(CreateQueryOperation.ReplaceSamples)
        If query.HasValue AndAlso Not bgWorker.IsBusy Then
            bgWorker.RunWorkerAsync(query)
        Else
            ' Every table is already present, or a load is running, so the wizard opens straight
            ' away on the current data.
            CompleteEdit()
        End If
    End Function

    ''' <summary>
    ''' Opens the Chart Wizard for the pending chart; on OK the layout is saved under the view's
    ''' file name and the dashboard is reloaded, which also refreshes table usage for the edited
    ''' layout.
    ''' </summary>
    Private Sub CompleteEdit()
        Dim editChart As ChartControl = editChartControl

        If editChart Is Nothing Then Return

        Dim cw As New ChartWizard(editChart)
        If cw.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            SaveDashboard(editChart, editChartName)
            DisplayDashView()
        End If
        ' Clearing the field keeps a later worker completion from opening the wizard again.
        editChartControl = Nothing
    End Sub
#End Region


    ''' <summary>
    ''' Only prompts for a layout file; OpenFileDialog1_FileOk loads it into the zoomed chart.
    ''' </summary>
    Public Overrides Sub Open()

        If UiCheckBox1.Checked Or UiCheckBox2.Checked Or UiCheckBox3.Checked Or UiCheckBox4.Checked Then
            Dim Path As String = System.IO.Path.Combine(BusinessLayer.BizUtils.RootLocalFolder, FOLDER_NAME)
            If Not System.IO.Directory.Exists(Path) Then
                System.IO.Directory.CreateDirectory(Path)
            End If

            OpenFileDialog1.Title = "Please Select a File"
            OpenFileDialog1.InitialDirectory = Path
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Filter = "xml (*.xml) |*.xml"
            OpenFileDialog1.ShowDialog()


        Else
            WellaBexApp.Show(Me, "To Open a Chart, Please click in the chart to zoom on it", _
                     "WellaBex", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Protected Overrides Sub OnDataProviderChanged()

    End Sub

#Region "DisplayDash"
    ''' <summary>
    ''' Entry point for refreshing the whole dashboard: rescans every layout for table usage, then
    ''' starts a normal background load; when the worker is already busy the request is dropped.
    ''' </summary>
    Private Sub DisplayDashView()

        ' Copy the template from the application resources if a previous layout is not saved.
        Dim FolderPath As String = WellaBexApp.GetTemplatesFolder(FOLDER_NAME, True)

        If Not bgWorker.IsBusy Then
            ShowLoadingPanel()

            For Each control In AllDashViews()
                ' collect the tables and fields each chart layout uses
                LoadFromPath(Nothing, control.FileName)
            Next
            ' A normal refresh must not open the wizard at completion, so any pending edit is
            ' cancelled.
            editChartControl = Nothing

            ' With usage collected, Normal queries fetch only the referenced tables and fields.
            bgWorker.RunWorkerAsync(CreateQueryInfo(CreateQueryOperation.Normal))
        End If
    End Sub

    ''' <summary>
    ''' Builds a name whose string order follows the integer order, e.g. (3, "Proposal") gives
    ''' "+000003-Proposal" and (-12, "Lost") gives "-000012-Lost".
    ''' </summary>
    Private Shared Function CreateOrderedName(ByVal order As Integer, ByVal name As String) As String
        Dim KeyMax As Integer = CInt(System.Math.Pow(10, NamedOrderDigits)) - 1
        ' Clamps to plus or minus 999999 (10^6 - 1), so the number always fits in six digits.
        order = System.Math.Max(System.Math.Min(order, KeyMax), -KeyMax)
        Dim paddingZ As String = (New String("0"c, NamedOrderDigits))
        ' The format string is "+000000;-000000;+000000": sections for positive, negative and
        ' zero, each with a literal sign and six zero-padded digits, so zero becomes "+000000".
        Dim fmt = String.Format("{0}{2};{1}{2};{0}{2}", NamedOrderPrefixPositive, NamedOrderPrefixNegative, paddingZ)
        Dim str = order.ToString(fmt, CultureInfo.InvariantCulture)
        ' Sign plus six digits gives seven characters; the separator therefore always sits at
        ' index 7.
        Debug.Assert(str.Length = NamedOrderDigits + 1)
        Return str & NamedOrderSepChar & name
    End Function

    ''' <summary>
    ''' Reverses CreateOrderedName: "+000003-Proposal" returns "Proposal"; any string not shaped
    ''' like an ordered name, including Nothing, is returned unchanged.
    ''' </summary>
    Private Shared Function GetNameFromOrderedName(ByVal name As String) As String
        ' Requires more than eight characters, a sign at index 0 and the separator at index 7; the
        ' digits between are not checked, and a name that was empty stays prefixed.
        If name IsNot Nothing AndAlso name.Length > NamedOrderDigits + 2 AndAlso name(NamedOrderDigits + 1) = NamedOrderSepChar AndAlso (name(0) = NamedOrderPrefixNegative OrElse name(0) = NamedOrderPrefixPositive) Then
            Return name.Substring(NamedOrderDigits + 2)
        Else
            Return name
        End If
    End Function
#End Region

#Region "Workers and Progress"
    ''' <summary>
    ''' Can be called from the worker thread or the UI thread; off the UI thread it re-invokes
    ''' itself through Invoke, and after disposal it does nothing.
    ''' </summary>
    Private Sub ShowLoadingPanel()
        If Me.IsDisposed Then
            Return
        End If
        If InvokeRequired Then
            Invoke(New Action(AddressOf ShowLoadingPanel))
        Else
            prgPercentComplete.Value = 0
            prgPercentComplete.Minimum = 0
            prgPercentComplete.Maximum = 100
            pnlLoading.Visible = True
            btnCancel.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Thread-safe like ShowLoadingPanel, so DisplayDashViewWorkerInner can report from the worker
    ''' thread.
    ''' </summary>
    Private Sub ReportLoadProgress(ByVal value As Integer)
        If Me.IsDisposed Then
            Return
        End If
        If InvokeRequired Then
            Invoke(New Action(Of Integer)(AddressOf ReportLoadProgress), value)
        Else
            ' Values above the bar's maximum are clamped to it rather than raising an error.
            prgPercentComplete.Value = Math.Min(value, prgPercentComplete.Maximum)
        End If
    End Sub
    ''' <summary>
    ''' Polled between table fetches and handed to the service map as the cancellation callback.
    ''' </summary>
    Private Function NeedCancel() As Boolean
        Return bgWorker.CancellationPending
    End Function

    ''' <summary>
    ''' Builds the query for one table: the date range always comes from the dashboard search, while
    ''' whether the table is fetched (IsSet) and which fields it needs depend on the operation.
    ''' </summary>
    Private Function CreateQueryParameter(ByVal tableName As String, ByVal operation As CreateQueryOperation) As QueryParameter
        Dim qp As New QueryParameter

        ' If a table is marked as a Sample table, the Chart Wizard shown when the user
        ' is opening a Chart to edit will let the user choose the data source. In order
        ' to avoid showing the user additional layers of windows (wizard + data source 
        ' selection), we check if a table with the specified name exists or not at load 
        ' time. If not, we create an empty table with just the column definitions (not
        ' the rows), and the Chart Wizard will detect it as a sample and ask the user
        ' for a data source instead.
        Dim currentTable As System.Data.DataTable

        qp.DateMax = DashLookupView.DashSearch.DateMax
        qp.DateMin = DashLookupView.DashSearch.DateMin
        qp.TableName = tableName

        ' Any operation not handled below leaves IsSet False, so the table is skipped.
        Select Case operation
            Case CreateQueryOperation.ReplaceSamples
                ' Tables already in the DataSet stay unset and are skipped; missing ones are
                ' fetched and flagged as samples.
                currentTable = Me.dataset.Tables(tableName)
                If currentTable Is Nothing Then
                    qp.IsSet = True
                    qp.Sample = True
                End If
            Case CreateQueryOperation.Normal
                ' With usage known, a table is fetched only if some layout references it, and its
                ' requested fields are the union across all layouts, e.g. two layouts using
                ' Opportunities.SalesStageName and Opportunities.SalesStageOrder give both fields.
                If (Me.dictTableUsage.Count > 0) Then
                    qp.IsSet = False
                    Dim requiredFields = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    For Each ui In Me.dictTableUsage.Values
                        For Each ti As ChartTableInfo In ui.Tables
                            If String.Equals(ti.TableName, tableName, StringComparison.OrdinalIgnoreCase) Then
                                qp.IsSet = True
                                If ti.Fields IsNot Nothing Then
                                    For Each fld In ti.Fields
                                        requiredFields.Add(fld)
                                    Next
                                End If
                            End If
                        Next
                    Next
                    ' RequestedFields stays Nothing when no fields were found, which HasField
                    ' reports as no restriction.
                    If requiredFields.Count > 0 Then
                        qp.RequestedFields = requiredFields.ToArray()
                    End If
                Else
                    ' We don't know what is requested - query every table
                    qp.IsSet = True
                End If
        End Select

        Return qp
    End Function

    ''' <summary>
    ''' Produces one parameter per table; the result's HasValue is true when at least one table must
    ''' be fetched.
    ''' </summary>
    Private Function CreateQueryInfo(operation As CreateQueryOperation) As QueryInfo
        Dim qi = New QueryInfo()
        qi.Accounts = CreateQueryParameter(_tableNameAccounts, operation)
        qi.Contacts = CreateQueryParameter(_tableNameContacts, operation)


        qi.Activities = CreateQueryParameter(_tableNameActivities, operation)
        qi.ActivitiesCompleted = CreateQueryParameter(_tableNameActivitiesCompleted, operation)

        qi.Leads = CreateQueryParameter(_tableNameLeads, operation)

        qi.Opportunities = CreateQueryParameter(_tableNameOpps, operation)
        qi.Quotations = CreateQueryParameter(_tableNameQuotes, operation)
        qi.Sales = CreateQueryParameter(_tableNameSales, operation)

        Return qi
    End Function

    ''' <summary>
    ''' Names the table after the parameter so chart members of the form Table.Field resolve against
    ''' it, and marks sample tables through an extended property.
    ''' </summary>
    Private Shared Sub AddTable(ds As DataSet, table As DataTable, queryParameter As QueryParameter)
        table.TableName = queryParameter.TableName
        If queryParameter.Sample Then
            table.ExtendedProperties.Add("Sample", 1)
        End If
        ds.Tables.Add(table)
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and fetches each non-skipped table in a fixed order, reporting
    ''' progress from 5 up to 60 percent; the remaining range is filled in as charts are reloaded on
    ''' completion.
    ''' </summary>
    Private Function DisplayDashViewWorkerInner(info As QueryInfo) As DataSet

        Dim ds As DataSet = New DataSet(_dataSetName)
        ds.EnforceConstraints = False ' this makes the dataset not throw errors on inconsistent data from the database

        ' Leads is added as returned by the business layer, without the renaming and sample
        ' marking that AddTable applies to the other tables.
        If Not info.Leads.Skip Then
            Dim leads As DataTable = BusinessLayer.Leads.GetAllLeads(info.Leads)
            ds.Tables.Add(leads)
            ' Cancellation is checked only between tables, so a cancel waits for the current fetch
            ' to finish; the partial DataSet returned here is disposed by bgWorker_DoWork.
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(5)
        End If

        If Not info.Accounts.Skip Then

            Dim accounts As DataTable = BusinessLayer.Accounts.GetAllAccounts(info.Accounts)
            AddTable(ds, accounts, info.Accounts)
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(10)
        End If


        If Not info.Activities.Skip Then

            Dim activities As DataTable = BusinessLayer.Activities.GetAllActivities(info.Activities, False)
            AddTable(ds, activities, info.Activities)
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(20)
        End If

        If Not info.ActivitiesCompleted.Skip Then

            Dim activitiesCompleted As DataTable = BusinessLayer.Activities.GetAllActivitiesCompleted(GenericListReporting.GetActivitiesCompleted_Users(), info.ActivitiesCompleted)
            AddTable(ds, activitiesCompleted, info.ActivitiesCompleted)
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(25)
        End If

        If Not info.Contacts.Skip Then

            Dim opps As DataTable = BusinessLayer.Contacts.GetAllContacts(info.Contacts)
            AddTable(ds, opps, info.Contacts)
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(30)
        End If

        If Not info.Sales.Skip Then

            Dim sales As DataTable = BusinessLayer.Sales.GetAllSales(info.Sales)
            AddTable(ds, sales, info.Sales)
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(40)
        End If

        If Not info.Opportunities.Skip Then
            Dim opps As DataTable = BusinessLayer.Opportunities.GetAllOpportunities(info.Opportunities)
            AddTable(ds, opps, info.Opportunities)
            ' SalesStageName is rewritten below with ordered names and SalesStageOrder may be set
            ' to 0, so both columns are made writable first.
            Dim sscol = opps.Columns("SalesStageName")
            sscol.ReadOnly = False
            opps.Columns("SalesStageOrder").ReadOnly = False
            ' Nullable columns and cleared constraints let rows be edited even when the fetched
            ' data leaves some values null or breaks the table's constraints.
            For Each col As DataColumn In opps.Columns
                col.AllowDBNull = True
            Next

            opps.Constraints.Clear()

            Dim salesStatusNameRaw As String

            ' SalesStageNameRaw keeps the plain stage name, since SalesStageName itself is
            ' replaced by its ordered form.
            If Not opps.Columns.Contains("SalesStageNameRaw") Then
                opps.Columns.Add("SalesStageNameRaw")
            End If

            ' Example: a row with SalesStageName "Proposal" and SalesStageOrder 3 ends with
            ' SalesStageName "+000003-Proposal" and SalesStageNameRaw "Proposal"; a null or empty
            ' name is left unchanged with an empty raw value.
            For Each row As DataRow In opps.Rows
                If row.IsNull("SalesStageName") Then
                    salesStatusNameRaw = ""
                Else
                    salesStatusNameRaw = CType(row("SalesStageName"), String)
                End If
                row("SalesStageNameRaw") = salesStatusNameRaw

                If Not String.IsNullOrEmpty(salesStatusNameRaw) Then

                    Dim order As Integer

                    ' A null order is treated as 0 and written back, giving a "+000000-" prefix.
                    If row.IsNull("SalesStageOrder") Then
                        order = 0
                        row("SalesStageOrder") = 0
                    Else
                        order = CType(row("SalesStageOrder"), Integer)
                    End If

                    Dim newname As String = CreateOrderedName(order, salesStatusNameRaw)

                    ' If the ordered name exceeds the column's MaxLength it is cut to that length
                    ' and trailing spaces are trimmed, so long stage names lose characters from
                    ' the end.
                    If sscol.MaxLength > 0 AndAlso newname.Length > sscol.MaxLength Then
                        newname = newname.Substring(0, sscol.MaxLength).TrimEnd()
                    End If

                    row("SalesStageName") = newname
                End If

            Next


            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(50)
        End If

        If Not info.Quotations.Skip Then

            Dim quotes As DataTable = BusinessLayer.Quotations.GetAllQuotations(info.Quotations)
            AddTable(ds, quotes, info.Quotations)
            If NeedCancel() Then
                Return ds
            End If
            ReportLoadProgress(60)
        End If

        ' Tables not fetched here are merged from the previous DataSet in
        ' bgWorker_RunWorkerCompleted.
        Return ds
    End Function

    ''' <summary>
    ''' Fetches opportunities with an empty search string and no further filter.
    ''' </summary>
    Protected Function GetDataOpportunities() As Object
        Return BusinessLayer.Opportunities.GetOpportunities("", Nothing)
    End Function


#End Region



    ''' <summary>
    ''' The shared DataSet belongs to this control and is released with it.
    ''' </summary>
    Private Sub DashView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.dataset.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out the four charts as a 2x2 grid of half-size tiles using integer division, e.g. an
    ''' 801x600 control gives 400x300 tiles with the right column starting at x = 400.
    ''' </summary>
    Private Sub DashView_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If DashChart1.Visible And DashChart2.Visible And DashChart3.Visible And DashChart4.Visible Then
            DashChart1.Width = Me.Width \ 2
            DashChart1.Height = Me.Height \ 2
            DashChart1.Left = 0
            DashChart1.Top = 0
            ' Each checkbox sits 16 pixels left of its chart's right edge: 384 for the left column
            ' and, in this branch, 400 * 2 - 16 = 784 for the right one.
            UiCheckBox1.Left = -16 + DashChart1.Width
            UiCheckBox1.Top = 3

            DashChart2.Width = Me.Width \ 2
            DashChart2.Height = Me.Height \ 2
            DashChart2.Left = Me.Width \ 2
            DashChart2.Top = 0
            UiCheckBox2.Left = -16 + (DashChart2.Width * 2)
            UiCheckBox2.Top = 3

            DashChart3.Width = Me.Width \ 2
            DashChart3.Height = Me.Height \ 2
            DashChart3.Left = 0
            DashChart3.Top = Me.Height \ 2
            UiCheckBox3.Left = -16 + DashChart3.Width
            UiCheckBox3.Top = 3 + DashChart3.Height

            DashChart4.Width = Me.Width \ 2
            DashChart4.Height = Me.Height \ 2
            DashChart4.Left = Me.Width \ 2
            DashChart4.Top = Me.Height \ 2
            UiCheckBox4.Left = -16 + (DashChart4.Width * 2)
            UiCheckBox4.Top = 3 + DashChart4.Height
        Else


            ' When one chart is zoomed, the tiles keep their grid sizes for when it is restored,
            ' and every checkbox is placed at the top.
            DashChart1.Width = Me.Width \ 2
            DashChart1.Height = Me.Height \ 2
            DashChart1.Left = 0
            DashChart1.Top = 0
            UiCheckBox1.Left = -16 + DashChart1.Width
            UiCheckBox1.Top = 3

            DashChart2.Width = Me.Width \ 2
            DashChart2.Height = Me.Height \ 2
            DashChart2.Left = Me.Width \ 2
            DashChart2.Top = 0
            UiCheckBox2.Left = -16 + (DashChart2.Width)
            UiCheckBox2.Top = 3

            DashChart3.Width = Me.Width \ 2
            DashChart3.Height = Me.Height \ 2
            DashChart3.Left = 0
            DashChart3.Top = Me.Height \ 2
            UiCheckBox3.Left = -16 + DashChart3.Width
            UiCheckBox3.Top = 3

            DashChart4.Width = Me.Width \ 2
            DashChart4.Height = Me.Height \ 2
            DashChart4.Left = Me.Width \ 2
            DashChart4.Top = Me.Height \ 2
            UiCheckBox4.Left = -16 + (DashChart4.Width)
            UiCheckBox4.Top = 3
        End If

    End Sub

    ''' <summary>
    ''' Checking zooms chart 1 by docking it to fill the control and hiding the other charts;
    ''' unchecking undocks it and shows them again. The other three handlers follow the same pattern
    ''' for their chart.
    ''' </summary>
    Private Sub UiCheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UiCheckBox1.CheckedChanged
        If UiCheckBox1.Checked Then
            DashChart1.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart2.Visible = False
            DashChart3.Visible = False
            DashChart4.Visible = False
            UiCheckBox1.Left = -16 + DashChart1.Width
            UiCheckBox1.Top = 3
            ' Enlarge Chart 1
        Else
            ' Shrink Chart 1
            DashChart1.Dock = System.Windows.Forms.DockStyle.None
            DashChart2.Visible = True
            DashChart3.Visible = True
            DashChart4.Visible = True
            UiCheckBox1.Left = -16 + DashChart1.Width
            UiCheckBox1.Top = 3
        End If
    End Sub

    Private Sub UiCheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UiCheckBox2.CheckedChanged
        If UiCheckBox2.Checked Then
            DashChart2.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart1.Visible = False
            DashChart3.Visible = False
            DashChart4.Visible = False
            UiCheckBox2.Left = -16 + DashChart2.Width
            UiCheckBox2.Top = 3
        Else
            DashChart2.Dock = System.Windows.Forms.DockStyle.None
            DashChart1.Visible = True
            DashChart3.Visible = True
            DashChart4.Visible = True
            UiCheckBox2.Left = -16 + DashChart2.Width
            UiCheckBox2.Top = 3
        End If
    End Sub

    Private Sub UiCheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UiCheckBox3.CheckedChanged
        If UiCheckBox3.Checked Then
            DashChart3.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart2.Visible = False
            DashChart1.Visible = False
            DashChart4.Visible = False
            UiCheckBox3.Left = -16 + DashChart3.Width
            UiCheckBox3.Top = 3
        Else
            DashChart3.Dock = System.Windows.Forms.DockStyle.None
            DashChart2.Visible = True
            DashChart1.Visible = True
            DashChart4.Visible = True
            UiCheckBox3.Left = -16 + DashChart3.Width
            UiCheckBox3.Top = 3 + DashChart3.Height
        End If
    End Sub

    Private Sub UiCheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UiCheckBox4.CheckedChanged
        If UiCheckBox4.Checked Then
            DashChart4.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart2.Visible = False
            DashChart3.Visible = False
            DashChart1.Visible = False
            UiCheckBox4.Left = -16 + DashChart4.Width
            UiCheckBox4.Top = 3
        Else
            DashChart4.Dock = System.Windows.Forms.DockStyle.None
            DashChart2.Visible = True
            DashChart3.Visible = True
            DashChart1.Visible = True
            UiCheckBox4.Left = -16 + DashChart4.Width
            UiCheckBox4.Top = 3
        End If
    End Sub

#Region "Open"
    ''' <summary>
    ''' Confirms the chosen file can be opened, then loads it into the first checked chart in import
    ''' mode, so it replaces that view's stored layout, and reloads the dashboard.
    ''' </summary>
    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk
        Try

            Dim FileToOpen As String = ""
            Dim _Save As String = ""

            Dim streamOpened As Boolean
            ' The stream is opened only to confirm the file is readable and is closed again before
            ' LoadFromPath reads the file by name.
            Using MyStream As System.IO.Stream = OpenFileDialog1.OpenFile()
                streamOpened = MyStream IsNot Nothing
            End Using
            If streamOpened Then
                FileToOpen = OpenFileDialog1.FileName

                For Each d In Me.AllDashViews
                    If d.CheckBox.Checked Then
                        ' Import mode writes the loaded chart to the templates folder under the
                        ' view's own file name, which DisplayDashView then rescans for table
                        ' usage.
                        LoadFromPath(d.Chart, FileToOpen, d.FileName)
                        DisplayDashView()
                        Exit For
                    End If
                Next

            End If
        Catch Ex As Exception
            WellaBexApp.ShowEx(Ex)
        End Try

    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Writes every checked chart to the chosen full path; since SaveDashboard keeps rooted paths
    ''' as given, the file lands where the user picked it.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk

        Dim _Save As String = SaveFileDialog1.FileName

        If UiCheckBox1.Checked Then
            SaveDashboard(Me.DashChart1, _Save)
        End If
        If UiCheckBox2.Checked Then
            SaveDashboard(Me.DashChart2, _Save)
        End If
        If UiCheckBox3.Checked Then
            SaveDashboard(Me.DashChart3, _Save)
        End If
        If UiCheckBox4.Checked Then
            SaveDashboard(Me.DashChart4, _Save)
        End If
    End Sub

    ''' <summary>
    ''' Same dialog setup as Save, without requiring a zoomed chart.
    ''' </summary>
    Private Sub Save1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Path As String = System.IO.Path.Combine(BusinessLayer.BizUtils.RootLocalFolder, FOLDER_NAME)
        If Not System.IO.Directory.Exists(Path) Then
            System.IO.Directory.CreateDirectory(Path)
        End If

        SaveFileDialog1.Title = "Please enter a Filename"
        SaveFileDialog1.InitialDirectory = Path
        SaveFileDialog1.DefaultExt = ".xml"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.Filter = "xml (*.xml) |*.xml"          'Save Code follows

        SaveFileDialog1.ShowDialog()

    End Sub
#End Region

    ''' <summary>
    ''' Same dialog setup as Open, without requiring a zoomed chart.
    ''' </summary>
    Private Sub Load1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Path As String = System.IO.Path.Combine(BusinessLayer.BizUtils.RootLocalFolder, FOLDER_NAME)
        If Not System.IO.Directory.Exists(Path) Then
            System.IO.Directory.CreateDirectory(Path)
        End If


        OpenFileDialog1.Title = "Please Select a File"
        OpenFileDialog1.InitialDirectory = Path
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "xml (*.xml) |*.xml"

        OpenFileDialog1.ShowDialog()

    End Sub

    Public Overrides Function CanEdit(ByVal mode As BusinessLayer.CheckObjectStateMode) As BusinessLayer.ManageDataFailureReason
        Return BusinessLayer.ManageDataFailureReason.Success
    End Function

    Public Overrides ReadOnly Property OpenSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property CanOpen() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property CanSave As Boolean
        Get
            Return True

        End Get
    End Property


#Region "DashChart Toggle Click"
    ''' <summary>
    ''' Clicking a chart toggles its zoom: it flips the checkbox and applies the same dock and
    ''' visibility steps as the matching CheckedChanged handler. The other three click handlers do
    ''' the same for their chart.
    ''' </summary>
    Private Sub DashChart1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DashChart1.Click
        If Not UiCheckBox1.Checked Then
            UiCheckBox1.Checked = True

            DashChart1.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart2.Visible = False
            DashChart3.Visible = False
            DashChart4.Visible = False
            UiCheckBox1.Left = -16 + DashChart1.Width
            UiCheckBox1.Top = 3
            ' Enlarge Chart 1
        Else
            UiCheckBox1.Checked = False


            ' Shrink Chart 1
            DashChart1.Dock = System.Windows.Forms.DockStyle.None
            DashChart2.Visible = True
            DashChart3.Visible = True
            DashChart4.Visible = True
            UiCheckBox1.Left = -16 + DashChart1.Width
            UiCheckBox1.Top = 3
        End If

    End Sub
    Private Sub DashChart2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DashChart2.Click
        If Not UiCheckBox2.Checked Then
            UiCheckBox2.Checked = True

            DashChart2.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart1.Visible = False
            DashChart3.Visible = False
            DashChart4.Visible = False
            UiCheckBox2.Left = -16 + DashChart2.Width
            UiCheckBox2.Top = 3
            ' Enlarge Chart 2
        Else
            UiCheckBox2.Checked = False

            ' Shrink Chart 2
            DashChart2.Dock = System.Windows.Forms.DockStyle.None
            DashChart1.Visible = True
            DashChart3.Visible = True
            DashChart4.Visible = True
            UiCheckBox2.Left = -16 + DashChart2.Width
            UiCheckBox2.Top = 3
        End If
    End Sub
    Private Sub DashChart3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DashChart3.Click
        If Not UiCheckBox3.Checked Then
            UiCheckBox3.Checked = True

            DashChart3.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart2.Visible = False
            DashChart1.Visible = False
            DashChart4.Visible = False
            UiCheckBox3.Left = -16 + DashChart3.Width
            UiCheckBox3.Top = 3
            ' Enlarge Chart 3
        Else
            UiCheckBox3.Checked = False

            ' Shrink Chart 3
            DashChart3.Dock = System.Windows.Forms.DockStyle.None
            DashChart2.Visible = True
            DashChart1.Visible = True
            DashChart4.Visible = True
            UiCheckBox3.Left = -16 + DashChart3.Width
            UiCheckBox3.Top = 3 + DashChart3.Height
        End If
    End Sub
    Private Sub DashChart4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DashChart4.Click
        If Not UiCheckBox4.Checked Then
            UiCheckBox4.Checked = True

            DashChart4.Dock = System.Windows.Forms.DockStyle.Fill
            DashChart2.Visible = False
            DashChart3.Visible = False
            DashChart1.Visible = False
            UiCheckBox4.Left = -16 + DashChart4.Width
            UiCheckBox4.Top = 3
            ' Enlarge Chart 4
        Else
            UiCheckBox4.Checked = False

            ' Shrink Chart 4
            DashChart4.Dock = System.Windows.Forms.DockStyle.None
            DashChart2.Visible = True
            DashChart3.Visible = True
            DashChart1.Visible = True
            UiCheckBox4.Left = -16 + DashChart4.Width
            UiCheckBox4.Top = 3
        End If
    End Sub
#End Region

    Private Sub Load2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Save1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Handles axis labels of all four charts and strips the order prefix from any label shaped
    ''' like an ordered name, e.g. "+000003-Proposal" is drawn as "Proposal".
    ''' </summary>
    Private Sub DashChart1_CustomDrawAxisLabel(ByVal sender As Object, ByVal e As CustomDrawAxisLabelEventArgs) Handles DashChart1.CustomDrawAxisLabel, DashChart2.CustomDrawAxisLabel, _
       DashChart3.CustomDrawAxisLabel, DashChart4.CustomDrawAxisLabel

        Try
            ' Errors while rewriting a label are ignored so the chart still draws the original
            ' text.
            e.Item.Text = DashView.GetNameFromOrderedName(e.Item.Text)

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Strips the order prefix from legend and label texts, but only for series whose argument is
    ''' the rewritten Opportunities.SalesStageName column.
    ''' </summary>
    Private Sub DashChart_CustomDrawSeriesPoint(ByVal sender As Object, ByVal e As CustomDrawSeriesPointEventArgs) Handles DashChart1.CustomDrawSeriesPoint, DashChart2.CustomDrawSeriesPoint, _
       DashChart3.CustomDrawSeriesPoint, DashChart4.CustomDrawSeriesPoint

        If e.Series.ArgumentDataMember = "Opportunities.SalesStageName" Then
            e.LegendText = DashView.GetNameFromOrderedName(e.LegendText)
            e.LabelText = DashView.GetNameFromOrderedName(e.LabelText)
            e.SecondLabelText = DashView.GetNameFromOrderedName(e.SecondLabelText)
        End If
    End Sub


    ''' <summary>
    ''' Worker finished complete, update a chart
    ''' </summary>
#Region "Polling for progress."
    ''' <summary>
    ''' Runs on the UI thread when the background load ends: errors are shown, a cancelled load
    ''' keeps the current data, and a successful load swaps in the new DataSet, reloads every chart
    ''' and finishes any pending edit.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted

        If e.Error IsNot Nothing Then
            WellaBexApp.ShowEx(e.Error)
        ElseIf Not e.Cancelled Then
            ' The old DataSet is held so the Finally block disposes it even if the merge throws.
            Dim temp As DataSet = dataset
            Try

                Dim ds = DirectCast(e.Result, DataSet)
                If dataset IsNot Nothing Then
                    ' Tables the worker skipped are carried over as copies, since a DataTable can
                    ' belong to only one DataSet; e.g. after a ReplaceSamples load that fetched
                    ' only Leads, all other tables come from the previous DataSet.
                    For Each tbl As DataTable In dataset.Tables
                        If Not ds.Tables.Contains(tbl.TableName) Then
                            ds.Tables.Add(tbl.Copy())
                        End If
                    Next


                End If
                ' Charts stay attached to the old instance until LoadFromPath below rebinds each
                ' one to this DataSet.
                dataset = ds

            Finally
                If temp IsNot Nothing Then
                    temp.Dispose()
                End If
            End Try
            ' Progress continues from the 60 percent reached by the worker, adding 10 per reloaded
            ' chart, then jumps to 100.
            Dim PercentCompleted As Integer = 60
            For Each control In AllDashViews()
                ' Reloading from file restores each chart's layout and binds it to the new
                ' DataSet.
                LoadFromPath(control.Chart, control.FileName)
                ' Stops early if the control was disposed while charts were reloading.
                If Me.IsDisposed Then
                    Return
                End If
                PercentCompleted += 10
                ReportLoadProgress(PercentCompleted)
            Next


            ReportLoadProgress(100)
            ' Opens the wizard when this load was started by Edit; otherwise editChartControl is
            ' Nothing and nothing happens.
            CompleteEdit()

        End If


        ' The loading panel is hidden in every outcome, including errors and cancellation, unless
        ' the control is gone.
        If Not Me.IsDisposed Then
            pnlLoading.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Disabling the button prevents repeated requests; the worker stops at its next NeedCancel
    ''' check.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        btnCancel.Enabled = False
        bgWorker.CancelAsync()
    End Sub


    ''' <summary>
    ''' Runs the fetch on the worker thread; a cancelled load disposes its partial DataSet instead
    ''' of returning it.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork


        ' NeedCancel is registered as the context's cancellation callback for the duration of the
        ' load, so code reached from the fetch can query it; the Using disposes the registration
        ' afterwards.
        Using cancel = GCF.ServiceMap.SetContextParameter(Of CancelCallback)(AddressOf NeedCancel)
            Dim ds As DataSet = DisplayDashViewWorkerInner(CType(e.Argument, QueryInfo))
            ' Cancellation is checked again after the fetch because the request may arrive after
            ' the last table was loaded.
            If bgWorker.CancellationPending Then
                e.Cancel = True
                ds.Dispose()
            Else
                e.Result = ds
            End If
        End Using
    End Sub


#End Region

    ''' <summary>
    ''' Per-table query settings handed to the business layer as IReportingParameters; being a
    ''' structure, each QueryInfo property returns a copy.
    ''' </summary>
    <Serializable()> _
    Private Structure QueryParameter
        Implements WellaBex.Reporting.IReportingParameters

        Public Property TableName As String
        Public Property DateMax As Date? Implements IReportingParameters.DateMax
        Public Property DateMin As Date? Implements IReportingParameters.DateMin
        Public Property Sample As Boolean Implements IReportingParameters.Sample

        ''' <summary>
        ''' The required fields. if none - no requirements
        ''' </summary>
        Public Property RequestedFields() As String()

        ''' <summary>
        ''' True when the table must be fetched; a default instance is unset and therefore skipped.
        ''' </summary>
        Public Property IsSet() As Boolean

        Public ReadOnly Property Skip() As Boolean
            Get
                Return Not IsSet
            End Get
        End Property

        ''' <summary>
        ''' Returns if the fields contains the field, or null if the field list is not set up
        ''' </summary>
        Public Function HasField(fieldName As String) As Boolean? Implements IReportingParameters.HasField
            ' Returns Nothing when no field list is set (no restriction), otherwise whether the
            ' name is in RequestedFields, compared case-insensitively.
            Dim flds = RequestedFields
            If flds Is Nothing Then
                Return Nothing
            End If
            Return flds.Contains(fieldName, StringComparer.InvariantCultureIgnoreCase)

        End Function
    End Structure

    <Serializable()> _
    Partial Private Structure QueryInfo
        ''' <summary>
        ''' One query parameter per dashboard table, built together by CreateQueryInfo and passed to
        ''' the worker as its argument.
        ''' </summary>
        Public Property Accounts As QueryParameter
        Public Property Contacts As QueryParameter
        Public Property Opportunities As QueryParameter
        Public Property Activities As QueryParameter
        Public Property ActivitiesCompleted As QueryParameter
        Public Property Quotations As QueryParameter
        Public Property Sales As QueryParameter
        Public Property Leads As QueryParameter

        ''' <summary>
        ''' Builds a fresh array of the current property values on each call.
        ''' </summary>
        Public ReadOnly Property AllParameters() As IEnumerable(Of QueryParameter)
            Get
                Return New QueryParameter() {Accounts, Contacts, Opportunities, Activities, ActivitiesCompleted, Quotations, Sales, Leads}
            End Get
        End Property

        ''' <summary>
        ''' True when at least one table is set; Edit starts a background load only in that case.
        ''' </summary>
        Public ReadOnly Property HasValue() As Boolean
            Get
                Return AllParameters.Any(Function(p) p.IsSet)
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Table usage found in one layout file, stored in dictTableUsage under the file's name.
    ''' </summary>
    <Serializable()> _
    Private Structure ChartUsageInfo
        Public Property Tables() As ChartTableInfo()
    End Structure

    ''' <summary>
    ''' One table referenced by a layout, with the distinct field names its series use.
    ''' </summary>
    <Serializable()> _
    Private Structure ChartTableInfo
        Public Property TableName() As String
        Public Property Fields() As String()
    End Structure

    ''' <summary>
    ''' Links a chart with the checkbox that shows its zoom state and the layout file it is loaded
    ''' from and saved to.
    ''' </summary>
    Private Structure DashViewInfo
        Public Property Chart As ChartControl
        Public Property CheckBox As Janus.Windows.EditControls.UICheckBox
        Public Property FileName As String
    End Structure

    ''' <summary>
    ''' Normal fetches the tables the layouts use; ReplaceSamples fetches only tables missing from
    ''' the current DataSet and marks them as samples.
    ''' </summary>
    Private Enum CreateQueryOperation
        Normal = 0
        ReplaceSamples = 1
    End Enum

End Class
