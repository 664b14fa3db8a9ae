#Region " Imports "

Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer.UserManagement
Imports System.ServiceModel
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData.MetaData
Imports System.Windows.Forms
Imports WellaBex.CommonData
Imports System.IO
Imports Csla.DataPortalException
Imports System.Drawing
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.WinControls.Skins
Imports WellaBex.Excel
Imports WellaBex.FileSystem
Imports WellaBex.CommonData.Objects
Imports WellaBex.Excel.Reporting
Imports System.Linq
Imports System.ComponentModel
Imports WellaBex.Application.Formatting
Imports System.Collections.Generic
Imports WellaBex.WinControls
Imports System.Text

#End Region

Partial Public Class ContentViewControl
    Inherits SafeUserControl
    Implements IContentControl, IObjectControlHost

    Protected Overridable ReadOnly Property SupportsLoadInSync() As Boolean Implements IObjectControlHost.SupportsLoadInSync
        Get
            Return True
        End Get
    End Property

#Region " Excel Functionality "

    ''' <summary>
    ''' Returns a list of Icon providers associated with the current
    ''' view type, if applicable
    ''' </summary>
    ''' <param name="anyValid">Passed to the reading of the reporting folder
    ''' to limit the number of icon files that are read.</param>
    ''' <returns>The icon providers, or Nothing if the view has no reporting folder
    ''' or no reports were found.</returns>
    ''' <remarks>Entries whose caption begins with ~ are hidden from the
    ''' report selection.</remarks>
    Protected Function GetReportingIconProviders(ByVal anyValid As Boolean) As List(Of IIconProvider)
        If Not String.IsNullOrEmpty(Me.ReportingFolderName) Then
            Dim lstInfo As List(Of FileReportingIconInfo) = FileReportingIconInfo.ReadFromRelFolder(ReportingFolderName, anyValid)
            If lstInfo IsNot Nothing Then
                ' A fresh list is returned, so callers may remove entries without touching the
                ' list it was built from.
                Return lstInfo.Cast(Of IIconProvider)().ToList()
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the folder name where Excel report templates are stored, or NULL if
    ''' the view type does not have mail merge templates associated to it.
    ''' </summary>
    ''' <remarks>Folder names can be appended to the Reporting\ base folder. If no
    ''' folder are appended the name must be "ViewType". If sub views Folders are needed,
    ''' the name must be "ViewType\Subview".</remarks>
    Protected Overridable ReadOnly Property ReportingFolderName() As String
        Get
            ' With Nothing the view has no reports, so ExportReport does nothing unless a report
            ' ID is passed in.
            Return Nothing
        End Get
    End Property

    Protected Friend Overridable Sub RaiseRefresh()

    End Sub

    ''' <summary>
    ''' If this method returns a dictionary of column names/keys, then a computed
    ''' column's values are added to the exported report: an expression
    ''' commands the Key column to obtain values by the Value column in the
    ''' detail table. The values are associativly obtained by mapping the
    ''' id's of both tables.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Value and Key are mandatorily different.
    ''' The Value is the name of a column in the "Detail Level Table"
    ''' The Key is the name of the column created in the data to be
    ''' exported.
    ''' If the Column requested to be created already exists (for ex.
    ''' a column that is shown in the actual grid), it is suppressed
    ''' from the creation and left the one format-created before</remarks>
    Protected Overridable Function ExportReportAddColumns() As IEnumerable(Of KeyValuePair(Of String, String))
        Return Nothing
    End Function

    Protected Overridable ReadOnly Property GetResolveObjectConverter() As Converter(Of Object(), Object)
        Get
            Return Nothing
        End Get
    End Property

#Region " Helper functions for derived classes "

    ''' <summary>
    ''' The view's grid as an adapter (export, duplication, view-contacts commands); each grid view
    ''' overrides it. A view without a grid has none.
    ''' </summary>
    Protected Overridable Function GetGridAdapter() As IGridAdapter
        Return Nothing
    End Function

    ''' <summary>
    ''' Duplicates the object of each selected row of grid: createFunction makes the copy and the form
    ''' from createForm edits it. Only copies whose form closes with OK count. Returns their ids.
    ''' </summary>
    Public Function DuplicateWithUi(Of T As {ClarityObjectCsla(Of T), IClaritySaveable, IHasId})(ByVal grid As IGridAdapter, ByVal createFunction As Converter(Of T, T), ByVal createForm As Converter(Of T, Form)) As Guid()
        Dim created As New List(Of Guid)
        If grid Is Nothing Then Return created.ToArray()
        For Each row As IGridRowAdapter In grid.GetSelectedRows().ToArray()
            ' A LINQ row stands for its business object.
            Dim source As T = TryCast(row.DataObject, T)
            Dim hobo As BusinessLayer.IHasBusinessObject = TryCast(row.DataObject, BusinessLayer.IHasBusinessObject)
            If source Is Nothing AndAlso hobo IsNot Nothing Then source = TryCast(hobo.GetBusinessObject(), T)
            If source Is Nothing Then Continue For
            Dim copy As T = createFunction(source)
            If copy Is Nothing Then Continue For
            Using frm As Form = createForm(copy)
                If frm.ShowDialog(Me.ParentForm) = DialogResult.OK Then created.Add(copy.Id)
            End Using
        Next
        Return created.ToArray()
    End Function

    Public Function DuplicateWithUi(Of T As {ClarityObjectCsla(Of T), IClaritySaveable, IHasId})(ByVal createFunction As Converter(Of T, T), ByVal createForm As Converter(Of T, Form)) As Guid()
        Return DuplicateWithUi(Of T)(GetGridAdapter(), createFunction, createForm)
    End Function

#End Region

    ''' <summary>
    ''' Performs an export to Excel report of the current ContentViewControl
    ''' </summary>
    ''' <param name="reportID">ID of the report to generate. When Nothing, the user
    ''' selects the report among the icon providers of the view.</param>
    ''' <param name="additionalData">Optional function building additional data
    ''' from the exported table.</param>
    ''' <remarks>The merge is executed as a background task.</remarks>
	Public Overridable Sub ExportReport(ByVal reportID As String, ByVal additionalData As Converter(Of DataTable, DataSet))
		'check if the actual grid control contains anything
		Dim lst As List(Of IIconProvider) = GetReportingIconProviders(False)
		' Nothing happens unless a report ID was given or the view offers at least one report.
		' AndAlso binds tighter than OrElse, so this reads as reportID OrElse (lst has items).
		If reportID IsNot Nothing OrElse lst IsNot Nothing AndAlso lst.Any() Then
			Dim HasData As Boolean
			'refresh data to ensure we include everything
			If DataProvider IsNot Nothing Then DataProvider.Update()
			Dim grid As IGridAdapter = Me.GetGridAdapter()
			' This first pass exports at most one row, only to learn whether there is anything to
			' report. The table is disposed and the real export follows below.
			Using dt As DataTable = GetXlsExportTable(grid, "data", Nothing, 1, False)
				HasData = dt IsNot Nothing AndAlso dt.Rows.Count > 0
			End Using
			If HasData Then
				If (reportID Is Nothing) Then
					Using fm As IDialogHost(Of ISelectIcon) = SkinFactory.Instance.CreateDialogHost(Of ISelectIcon)()
						' Iterating a copy lets entries be removed from lst inside the loop. lst
						' is a new list built by GetReportingIconProviders, so the removal affects
						' only this dialog.
						For Each listItem As IIconProvider In lst.ToArray()
							If listItem.Caption.StartsWith("~") Then
								lst.Remove(listItem)
							End If
						Next
						fm.Skin.ShowReports(lst.ToArray())
						If fm.Form.ShowDialog(Me) = DialogResult.OK Then
							reportID = fm.Skin.SelectedId
						End If
					End Using
				End If
				' A cancelled dialog leaves reportID Nothing, and the export ends here.
				If Not String.IsNullOrEmpty(reportID) Then
					'performs the export default settings retrieval
					Dim fact As IExcelReportingFactory = Nothing
					GCF.GetService(fact)
					Dim exportSettings As WellaBex.Excel.Reporting.Reporting.ExcelMergeSettings = fact.GetExportSettings(reportID)
					'performs the real export settings retrieval
					Dim defLevel As New ReportExportInfo With {.AdvancedFields = exportSettings.DefaultTopLevelSettings.AdvancedFields}
					Dim exportInfo As ReportExportInfo = defLevel

                    Dim dataInfo As New WellaBex.Excel.Reporting.DataInfo()
                    ' The table is named after the view's full type name with dots turned into
                    ' underscores, so "A.B.ContactView" becomes "A_B_ContactView".
                    Dim ExportedData As DataTable = Me.GetXlsExportTable(grid, Me.GetType().FullName.Replace("."c, "_"c), Nothing, -1, True, exportInfo)

                    dataInfo.DataTable = ExportedData

                    ' An empty export queues no merge and shows nothing.
                    If ExportedData.Rows.Count > 0 Then

                        ' Datatable has been imported. Adding Key and Bound columns
                        For Each i As DataColumn In ExportedData.Columns.Cast(Of DataColumn)().ToArray()
                            If i.ExtendedProperties.ContainsKey("Key") Then
                                Dim k As String = CType(i.ExtendedProperties("Key"), String)
                                ' A "Key" or "Bound" extended property creates an alias column
                                ' computed as [source], so templates can reach the same values
                                ' under another name. The brackets allow source names with spaces.
                                ' An existing column with that name is left as it is.
                                If Not String.IsNullOrEmpty(k) AndAlso Not ExportedData.Columns.Contains(k) Then
                                    Dim nc As DataColumn = ExportedData.Columns.Add(k, i.DataType)
                                    nc.Expression = String.Format("[{0}]", i.ColumnName)
                                End If
                            End If
                            If i.ExtendedProperties.ContainsKey("Bound") Then
                                Dim b As String = CType(i.ExtendedProperties("Bound"), String)
                                If Not String.IsNullOrEmpty(b) AndAlso Not ExportedData.Columns.Contains(b) Then
                                    Dim nc As DataColumn = ExportedData.Columns.Add(b, i.DataType)
                                    nc.Expression = String.Format("[{0}]", i.ColumnName)
                                End If
                            End If
                        Next

                        Dim addcols As IEnumerable(Of KeyValuePair(Of String, String)) = Me.ExportReportAddColumns()
                        If addcols IsNot Nothing Then
                            For Each dic As KeyValuePair(Of String, String) In addcols
                                ' The alias is created only when the target name is free and the
                                ' source column exists. Pairs failing either test are skipped
                                ' silently.
                                If Not ExportedData.Columns.Contains(dic.Key) AndAlso ExportedData.Columns.Contains(dic.Value) Then
                                    Dim oc As DataColumn = ExportedData.Columns(dic.Value)
                                    Dim nc As DataColumn = ExportedData.Columns.Add(dic.Key, oc.DataType)
                                    nc.Expression = String.Format("[{0}]", oc.ColumnName)
                                End If
                            Next
                        End If

                        Dim memoCols As New List(Of DataColumn)
                        For Each col As DataColumn In ExportedData.Columns
                            ' Only writable columns can take a shortened value, because assigning
                            ' to a read-only column throws.
                            If Not col.ReadOnly Then
                                If col.DataType Is GetType(String) OrElse col.DataType Is GetType(Object) Then
                                    memoCols.Add(col)
                                End If
                            End If
                        Next

                        If memoCols.Count > 0 Then
                            Dim rowIdx As Integer = 0
                            ' Rows.Count is read again on every pass because overflow rows are
                            ' inserted during the loop. Each inserted row sits at rowIdx + 1 and
                            ' is therefore visited next, which lets a very long value be split
                            ' repeatedly.
                            While rowIdx < ExportedData.Rows.Count
                                Dim row As DataRow = ExportedData.Rows(rowIdx)
                                Dim dic As New Dictionary(Of DataColumn, String)
                                For Each col As DataColumn In memoCols
                                    If Not row.IsNull(col) Then
                                        Dim oobj As Object = row(col)
                                        If TypeOf (oobj) Is String Then
                                            Dim vstr As String = CType(row(col), String)
                                            ' Excel holds at most 32767 characters in a cell, so
                                            ' longer text is cut here and the remainder is carried
                                            ' into an extra row. A 70000-character value keeps
                                            ' 32767 in this row, and the new row gets 37233. That
                                            ' row is split again on the next pass into 32767 and
                                            ' 4466.
                                            If vstr.Length > 32767 Then
                                                dic.Add(col, vstr.Substring(32767))
                                                row(col) = vstr.Substring(0, 32767)
                                            End If
                                        End If
                                    End If
                                Next

                                If dic.Count > 0 Then
                                    ' The overflow row repeats every other column of the source
                                    ' row, so cells that were not cut appear twice in the report.
                                    ' Only the cut columns carry the remainder.
                                    Dim newrow As DataRow = ExportedData.NewRow()
                                    For Each col As DataColumn In ExportedData.Columns
                                        If dic.ContainsKey(col) Then
                                            newrow(col) = dic(col)
                                        Else
                                            newrow(col) = row(col)
                                        End If
                                    Next
                                    ' Either way, the overflow row lands directly after the row it
                                    ' was cut from.
                                    If rowIdx = ExportedData.Rows.Count - 1 Then
                                        ExportedData.Rows.Add(newrow)
                                    Else
                                        ExportedData.Rows.InsertAt(newrow, rowIdx + 1)
                                    End If
                                End If
                                rowIdx += 1
                            End While
                        End If

                        If additionalData IsNot Nothing Then
                            dataInfo.AdditionalData = additionalData.Invoke(ExportedData)
                        End If

                        dataInfo.SourceTemplate = reportID

                        dataInfo.GetAssociatedObject = Me.GetResolveObjectConverter

                        ' The merge runs as a background task. The row count uses group
                        ' separators, so 12345 rows appear as "12,345" under an English culture.
                        ' The count includes the overflow rows added above.
                        WellaBexApp.MainForm.StartBackgroundTask(Of DataInfo)(String.Format("Merging template {0} with {1:#,##0} rows", reportID, ExportedData.Rows.Count), AddressOf StartExcelMerge, dataInfo)
                    End If
                End If
            End If
        End If
    End Sub

    Private Shared Sub StartExcelMerge(ByVal dataInfo As DataInfo)
        Dim fact As IExcelReportingFactory = Nothing
        GCF.GetService(fact)
        Dim filename As String
        ' The database connection stays locked open for the whole merge. End Using releases it
        ' even when the merge throws.
        Using WellaBex.BusinessLayer.ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
			Try
				filename = fact.Merge(dataInfo)
            Catch ex As Exception
                ' The log lists every column of the main table and of each additional table,
                ' separated by "/", such as "Main Fields: Name/City/". This lets a template field
                ' with no matching column be traced.
                Dim msg As New StringBuilder
                msg.Append("Error while merging DataTable with Excel report: ")
                msg.AppendLine(ex.Message)
                msg.Append("Main Fields: ")
                For Each col As DataColumn In dataInfo.DataTable.Columns
                    msg.Append(col.ColumnName)
                    msg.Append("/")
                Next
                msg.AppendLine()
                msg.Append("Additional Data:")
                If dataInfo.AdditionalData Is Nothing Then
                    msg.AppendLine("None")
                Else
                    msg.AppendFormat("{0} tables", dataInfo.AdditionalData.Tables.Count)
                    msg.AppendLine()
                    For Each adbt As DataTable In dataInfo.AdditionalData.Tables
                        msg.Append(adbt.TableName)
                        msg.Append(":"c)
                        For Each col As DataColumn In adbt.Columns
                            msg.Append(col.ColumnName)
                            msg.Append("/")
                        Next
                    Next
                End If
                GCF.LogService.Log(msg.ToString())

                GCF.LogService.ShowEx(ex, String.Format("Unable to merge {0}: report may be incompatible with your database; check custom fields", dataInfo.SourceTemplate), True)
                ' A failed merge leaves filename Nothing, so no file is opened below.
                filename = Nothing
            End Try
        End Using
        If Not String.IsNullOrEmpty(filename) Then
            WellaBex.Application.WellaBexApp.MainForm.StartShellEx(filename)
        End If
    End Sub

#End Region

#Region " Object Information And Preferences "

    Public Overridable ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.Unknown
        End Get
    End Property

#End Region

#Region " Construction and Initialization "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mShowDetailsPanel = True
        mShowTabsPanel = True

    End Sub

    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
    End Sub

    Public Overridable ReadOnly Property CurrentItemDataSet() As Object
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " IsInitializing "

    ''' <summary>
    ''' Nesting depth of IsInitializing. Each assignment of True must be paired with one of False.
    ''' </summary>
    Private _isInitializingLevel As Integer
    Private colToRefresh As New List(Of ToRefresh)

    ''' <summary>
    ''' While initializing, the refresh waits until IsInitializing drops to zero. Pairs are not
    ''' deduplicated, so queuing the same object and key twice refreshes twice.
    ''' </summary>
    Public Sub ExecuteWhenIdle(ByVal obj As IRefreshAction, ByVal key As Object)
        If Not IsInitializing Then
            obj.Refresh(key)
        Else
            Dim tmp As ToRefresh
            tmp.obj = obj
            tmp.Key = key
            colToRefresh.Add(tmp)
        End If
    End Sub

    Private Structure ToRefresh
        Public obj As IRefreshAction
        Public Key As Object
    End Structure

    ''' <summary>
    ''' Setting True raises the depth and setting False lowers it. Only a crossing between zero and
    ''' non-zero counts as a change. Setting True twice and False once leaves the control
    ''' initializing. The second False runs the queued refreshes and then calls
    ''' OnInitializingChanged.
    ''' </summary>
    Public Property IsInitializing() As Boolean
        Get
            Return _isInitializingLevel > 0
        End Get
        Set(ByVal value As Boolean)
            Dim changed As Boolean
            changed = (IsInitializing <> value)
            If value Then
                _isInitializingLevel += 1
            Else
                _isInitializingLevel -= 1
            End If
            If changed Then
                If Not IsInitializing Then
                    ' Refreshes run in the order they were queued. Each failure is logged and the
                    ' remaining ones still run. The copy keeps the loop valid if a refresh adds to
                    ' the queue.
                    For Each tmp As ToRefresh In colToRefresh.ToArray()
                        Try
                            tmp.obj.Refresh(tmp.Key)
                        Catch ex As Exception
                            GCF.LogService.Log(ex, "")
                        End Try
                    Next
                    colToRefresh.Clear()
                End If
                OnInitializingChanged()
            End If
        End Set
    End Property

    Protected Overridable Sub OnInitializingChanged()

    End Sub

#End Region

#Region " Folder View and Fast mode "

    Private mFolderView As FolderView
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FolderView() As FolderView
        Get
            Return mFolderView
        End Get
        Set(ByVal Value As FolderView)
            ' OnFolderViewChanged fires only when a different instance is assigned.
            If Not mFolderView Is Value Then
                mFolderView = Value
                OnFolderViewChanged()
            End If
        End Set
    End Property

    Private _fastMode As Boolean
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FastMode() As Boolean
        Get
            Return _fastMode
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike FolderView, every assignment raises OnFastModeChanged, even when the value is
            ' unchanged.
            _fastMode = Value
            OnFastModeChanged()
        End Set
    End Property

    Public Overridable Function Refetch(ByVal targetObject As Object) As Boolean
        Return False
    End Function

    Public Overridable Function FindObject(ByVal id As Guid) As Object
        Return Nothing
    End Function

#End Region

#Region " Events "

    Private toRefetchBuffer As New List(Of Object)

    Public Overridable Sub OnAddNewItems(ByVal objects As System.Collections.IEnumerable)
        RefetchBuffer(objects)
    End Sub

    ''' <summary>
    ''' Objects already buffered, compared by Equals, are not added again. The buffer is drained
    ''' only when this view is the main form's current view; otherwise it waits for the next
    ''' activation.
    ''' </summary>
    Public Sub RefetchBuffer(ByVal objects As System.Collections.IEnumerable)
        If Not objects Is Nothing Then
            For Each obj As Object In objects
                If Not toRefetchBuffer.Contains(obj) Then
                    toRefetchBuffer.Add(obj)
                End If
            Next
        End If
        If Not toRefetchBuffer Is Nothing AndAlso toRefetchBuffer.Count > 0 Then
            OnContentViewActivate()
        End If
    End Sub

	Public Overridable Sub OnContentViewActivate()
		' LINQ data providers refetch even when the buffer is empty.
		If toRefetchBuffer.Any() OrElse DataProvider IsNot Nothing AndAlso DataProvider.IsLinq Then
			If WellaBexApp.MainForm.CurrentContentView Is Me Then
				RefetchBatch(toRefetchBuffer.ToArray())
                toRefetchBuffer.Clear()
            End If
        End If
        ' Runs on every activation, including the ones triggered by RefetchBuffer.
        LoadSettings()
    End Sub

    Public Overridable Sub OnContentViewDeactivate()
        SaveSettings()
    End Sub

    Protected Overridable Sub RefetchBatch(ByVal objects As Object())
        If objects IsNot Nothing Then
            For Each obj As Object In objects
                Refetch(obj)
            Next
        End If
    End Sub

    Protected Overridable Sub OnFastModeChanged()

    End Sub

    Public Overridable Sub OnCompleteLoad()
        'to be overriden by derived classes.. 
    End Sub

    Protected Overridable ReadOnly Property IsUpdateableDataSource() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Sub UpdateDataProvider()
        ' Views reporting IsUpdateableDataSource as False never flush their provider.
        If Not mDataProvider Is Nothing AndAlso Me.IsUpdateableDataSource Then
            mDataProvider.Update()
        End If
    End Sub

    Public Sub SetDataProvider(ByVal value As DataProvider)
        ' Pending changes are pushed to the old provider before it is replaced. Swapping these two
        ' lines would flush into the new provider instead.
        UpdateDataProvider()
        mDataProvider = value
        'Grid should not fetch all object data, but should call LoadObjectFromGrid
        If TypeOf DataSource Is IGridCompleteFetch Then
            CType(DataSource, IGridCompleteFetch).CompleteGridFetch(Me.GetType())
        End If
        OnDataProviderChanged()
    End Sub

    Private mDataProvider As DataProvider
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DataProvider() As DataProvider
        Get
            Return mDataProvider
        End Get
        Set(ByVal Value As DataProvider)
            ' Assigning the same provider is ignored, while a direct call to SetDataProvider
            ' always runs the full switch.
            If Not mDataProvider Is Value Then
                SetDataProvider(Value)
            End If
        End Set
    End Property

    Public Overridable Sub ApplyCustomFilter()
    End Sub

    Protected Overridable Sub OnDataProviderChanged()
    End Sub

#End Region

#Region "Save and Load Settings "

    ''' <summary>
    ''' Save the current status of the control's organization in DB (or buffer memory)
    ''' </summary>
    ''' <remarks>This function should be primarily overriden by those derived classes
    ''' that have a grid control associated with settings to be persisted.</remarks>
    Public Overridable Sub SaveSettings()

    End Sub

    ''' <summary>
    ''' Records in DB the last object that was selected for a view
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub SaveSelected()

    End Sub

    Public Overridable Sub LoadSettings()

    End Sub

    Protected Function GetLayoutStreamInfo() As LayoutStreamInfo
        Return New LayoutStreamInfo(Me)
    End Function

    ''' <summary>
    ''' Reads and writes a view's layout through three stores: a shared in-memory cache, the user
    ''' template in the database, and XML files in the layouts folder beside the executable.
    ''' </summary>
    Protected Partial Structure LayoutStreamInfo

        Private ReadOnly _parent As ContentViewControl
        Private ReadOnly db As LocalDb.LocalDatabase

        Public Sub New(ByVal parent As ContentViewControl)
            _parent = parent
            db = LocalDb.LocalDatabase.Current
        End Sub

#Region " Save "

        ''' <summary>
        ''' Saves the current layout of the parent control to the layout files,
        ''' the memory cache and the user template in the database.
        ''' </summary>
        ''' <param name="Action">A function that writes the layout of the control
        ''' to the stream passed as parameter</param>
        ''' <remarks>The layout is written to the first file path and duplicated
        ''' to the others; the database is updated only when the layout has changed.</remarks>
        Public Sub Save(ByVal action As Action(Of Stream))
            ' Optional file names are left out when writing, so at least one non-optional path is
            ' required. A view named Default yields none.
            Dim lst() As String = GetFilePaths(False).ToArray()
            If lst.Length = 0 Then
                Throw New InvalidOperationException("No filepaths to write found in absence of SQL connection")
            End If
            Dim i As Integer = lst.GetLowerBound(0)
            Dim buf() As Byte
            Dim filePath As String = lst(i)
            ' The previous bytes are read before the file is recreated, so the comparison below
            ' sees the old layout.
            Dim old As Byte() = If(File.Exists(filePath), FileServices.ReadAllBytes(filePath), Nothing)
            'Writes the file using a cascade of paths to be replicated after
            'the file is exclusively accessed
            Using f As New SafeFileSerializer(filePath)
                Using ms As Stream = f.Create()
                    action.Invoke(ms)
                    ' The writer leaves the stream at its end, and rewinding lets the whole layout
                    ' be read back.
                    ms.Position = 0
                    buf = FileServices.ReadAllBytes(ms)
                End Using
                'adds this file to the cascade
                For i = i + 1 To lst.Length - 1
                    ' i continues from the first path, so every later path becomes a copy of the
                    ' same file.
                    f.AddDuplicatePath(lst(i))
                Next
            End Using
            Dim content As String = System.Text.Encoding.UTF8.GetString(buf)
            'Stores the new value in the memory cache
            dictMemoryLayouts(DictMemoryKey) = content
            'Updates the user template in the database when the layout has changed
            Try
                ' The database is written only when the bytes differ from the old file. Database
                ' errors are logged and do not undo the file or cache writes.
                If buf IsNot Nothing AndAlso FileServices.HasChanged(old, buf) Then
                    WellaBex.BusinessLayer.ConnectionManager.Instance().UpdateUserTemplateWithKey(TemplateID, Me.ViewKey, content)
                End If
            Catch ex As Exception
                GCF.LogService.Log(ex, "")
            End Try
        End Sub

#End Region

#Region " Load "

        Private lastErrorMessage As String

        ''' <summary>
        ''' Identical errors from the same LayoutStreamInfo are logged once. ex.ToString() includes
        ''' the stack trace, so the same message raised elsewhere is still logged. A new instance
        ''' from GetLayoutStreamInfo starts over.
        ''' </summary>
        Private Sub LogLoadLayoutError(ByVal ex As Exception)
            If lastErrorMessage <> ex.ToString() Then
                lastErrorMessage = ex.ToString()
                GCF.LogService.Log(ex, "")
            End If
        End Sub

        ''' <summary>
        ''' Shared by all views and keyed by ViewKey.
        ''' </summary>
        Private Shared dictMemoryLayouts As Dictionary(Of String, String)

        Private Shared dictMemoryDbName As String

        Private ReadOnly Property DictMemoryKey() As String
            Get
                Dim temp As String = db.LocalDbName
                ' Switching to another local database empties the cache, so layouts from one
                ' database are never served for another.
                If dictMemoryDbName <> temp Then
                    dictMemoryDbName = temp
                    dictMemoryLayouts.Clear()
                End If
                Return ViewKey
            End Get
        End Property

        ''' <summary>
        ''' Tries to load the best layout for the parent control.
        ''' </summary>
        ''' <param name="action">Contains the function to invoke for actual loading of layout in stream</param>
        ''' <returns>True if a layout was loaded.</returns>
        ''' <remarks>
        ''' The layout is searched first in the memory cache, then in the user
        ''' template stored in the database and at last in the layout files.</remarks>
        Public Function Load(ByVal action As Action(Of IO.Stream)) As Boolean
            ' The first store that yields a layout wins: memory, then database, then files. An
            ' empty memory entry falls through to the database.
            Try
                Dim key As String = Me.DictMemoryKey
                If dictMemoryLayouts.ContainsKey(key) Then
                    Dim temp As String = dictMemoryLayouts(key)
                    If Not String.IsNullOrEmpty(temp) Then
                        Using ms As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(temp))
                            action.Invoke(ms)
                            Return True
                        End Using
                    End If
                End If
            Catch ex As Exception
                LogLoadLayoutError(ex)
            End Try
            Try
                'get content from SQL
                Dim content As String = WellaBex.BusinessLayer.ConnectionManager.Instance().GetUserTemplateWithKey(TemplateID, ViewKey)
                If Not String.IsNullOrEmpty(content) Then
                    content = content.Trim("?"c)
                    Using ms As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(content))
                        action.Invoke(ms)
                        Return True
                    End Using
                End If
            Catch ex As Exception
                LogLoadLayoutError(ex)
            End Try
            For Each FilePath As String In ReadFilePaths
                Try
                    If File.Exists(FilePath) Then
                        ' Shared read-write access lets a file still be read while another process
                        ' has it open for writing.
                        Using fs As FileStream = File.Open(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            ' Empty files are skipped and the next path is tried. An error on one
                            ' path is logged and the next path is tried as well.
                            If fs.Length > 0 Then
                                action.Invoke(fs)
                                Return True
                            End If
                        End Using
                    End If
                Catch ex As Exception
                    LogLoadLayoutError(ex)
                End Try
            Next
            Return False
        End Function

        Public Shared ReadOnly TemplateID As Guid

        Private ReadOnly Property ViewKey() As String
            Get
                ' A type "A.ContactView" with view "Customers" gives "A.ContactView+Customers".
                ' With no view, no view name, or a view named Default in any letter case, the key
                ' is just "A.ContactView".
                Dim key As String = Me._parent.GetType.FullName
                Dim fv As FolderView = Me._parent.FolderView
                If Not (fv Is Nothing OrElse fv.ViewName Is Nothing OrElse fv.ViewName.Equals("Default", StringComparison.OrdinalIgnoreCase)) Then
                    key &= "+" & Me._parent.FolderView.ViewName
                End If
                Return key
            End Get
        End Property

        ''' <summary>
        ''' Contains the code for forming a local filename
        ''' that would contain the layout for the view
        ''' </summary>
        ''' <param name="includeOptional"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Iterator Function GetFilePaths(ByVal includeOptional As Boolean) As IEnumerable(Of String)
            ' A view with file names "Contacts" and "Shared~" yields
            ' "<startup>\layouts\Contacts.xml", plus "<startup>\layouts\Shared.xml" when
            ' includeOptional is True. A trailing ~ marks a name as optional and is dropped from
            ' the path. Without a folder view the type name is used, as in
            ' "<startup>\layouts\ContactView.xml".
            Dim folderview As FolderView = Me._parent.FolderView
            Dim baseDir As String = Global.System.Windows.Forms.Application.StartupPath & "\layouts"
            If folderview IsNot Nothing Then
                Dim sfile As String
                Dim viewFile As String = folderview.ViewName
                If Not viewFile = "Default" Then
                    For Each filename As String In folderview.Filenames
                        If (Me._parent.FolderView Is Nothing _
                                    OrElse String.IsNullOrEmpty(filename) OrElse includeOptional OrElse Not filename.EndsWith("~"c)) Then
                            sfile = If(String.IsNullOrEmpty(filename), viewFile, filename)
                            Yield baseDir & "\"c & If(sfile.EndsWith("~"c), sfile.Substring(0, sfile.Length - 1) & ".xml", sfile & ".xml")
                        End If
                    Next
                End If
            Else
                Yield baseDir & "\" & Me._parent.GetType.Name & ".xml"
            End If
        End Function

        ''' <summary>
        ''' Builds a list of the FileNames that could be
        ''' used to store user's grid layout information,
        ''' including the optional ones.
        ''' </summary>
        ''' <remarks>Without a folderview the class's name with extension
        ''' XML is used; otherwise the file names specified in the folderView.</remarks>
        Public ReadOnly Property ReadFilePaths() As IEnumerable(Of String)
            Get
                Return GetFilePaths(True)
            End Get
        End Property

#End Region

    End Structure

    Protected Sub ResetStatusBarInfo()
        Dim mainform As MainForm = WellaBexApp.MainForm
        If Not mainform Is Nothing Then
            mainform.ResetStatusBarInfo(Me)
        End If
    End Sub

    ''' <summary>
    ''' Returns the custom caption to show in a tab or a submenu depending on
    ''' the definition stored in the custom argument.
    ''' </summary>
    ''' <param name="moduleCaption">a customization base caption having the form
    ''' BaseCaption and possibly many custom caption</param>
    ''' <returns>A caption to be shown in a menu or in a tab if the
    ''' corresponding settings is found.
    ''' If no customization is found the empty string should be returned.</returns>
    ''' <remarks></remarks>
    Public Overridable Function ComposeCustomModuleCaption(ByVal moduleCaption As String) As String
        Return ""
    End Function

    Public Overridable ReadOnly Property StatusBarInfo() As String
        Get
            Return ""
        End Get
    End Property

#End Region

    Public Overridable Function UpdateChanges() As Boolean

        Return True

    End Function

    Private _filterObject As [Object]

    Public Property FilterObject() As [Object]
        Get
            Return _filterObject
        End Get
        Set(ByVal Value As [Object])

            ' A filter object for which FilterObjectValidate gives no predicate is dropped, so
            ' FilterObject is either Nothing or filterable. The cached filtered data is not
            ' rebuilt here, so RecacheFilter must follow.
            If Not (Value) Is Nothing AndAlso Me.FilterObjectValidate(Value) Is Nothing Then

                Value = Nothing

            End If

            Me._filterObject = Value

        End Set
    End Property

    ''' <summary>
    ''' The row test for a filter object: a FolderFilter tests with Evaluate, a Predicate(Of Object) is
    ''' used as it is. Any other object gives Nothing (not a filter this view can apply).
    ''' </summary>
    Protected Overridable Function FilterObjectValidate(ByVal filter As Object) As Predicate(Of Object)
        If TypeOf filter Is FolderFilter Then Return AddressOf DirectCast(filter, FolderFilter).Evaluate
        Return TryCast(filter, Predicate(Of Object))
    End Function

    Protected Overridable Function GetFilteredDataSource(ByVal dObj As Object) As Object
        ' Only enumerable sources are filtered; anything else is returned as it is.
        If _filterObject IsNot Nothing AndAlso dObj IsNot Nothing AndAlso TypeOf dObj Is System.Collections.IEnumerable Then
            Dim predicate As Predicate(Of Object) = FilterObjectValidate(FilterObject)
            If predicate IsNot Nothing Then
                ' WrapNewDataSource materializes the filtered sequence (an array by default). The
                ' predicate therefore runs once per item rather than on every enumeration.
                Return WrapNewDataSource(CType(dObj, System.Collections.IEnumerable).OfType(Of Object)().Where(Function(x) predicate.Invoke(x)))
            End If
        End If
        Return dObj
    End Function

    Protected Overridable Function WrapNewDataSource(ByVal obj As IEnumerable(Of Object)) As Object
        Return obj.ToArray()
    End Function

    Private prvObject As Object
    Private prvFilteredObject As Object
    Private mDataSource As Object

    Protected Sub RecacheFilter()
        prvFilteredObject = Nothing
        ' Reading DataSource rebuilds the cache at once; the value itself is not needed.
        Dim temp As Object = DataSource
    End Sub

    Protected Overridable Function IsValidDataSource(ByVal obj As Object) As Boolean
        Return True
    End Function

    Public Sub SetDataSourceDirect(ByVal dataSource As Object)
        mDataSource = dataSource
        OnDataProviderChanged()
    End Sub

    ''' <summary>
    ''' The filtered result is cached per source object, compared by reference. A new source object
    ''' or RecacheFilter recomputes it; changing FilterObject alone does not.
    ''' </summary>
    Public Overridable ReadOnly Property DataSource() As Object
        Get
            Dim obj As Object
            ' A DataProvider takes precedence, so a source set by SetDataSourceDirect is used only
            ' while DataProvider is Nothing.
            If mDataProvider IsNot Nothing Then
                obj = mDataProvider.DataObject
            Else
                obj = mDataSource
            End If
            If obj Is Nothing Then
                Return Nothing
            End If
            ' If the source is rejected, the previously cached result is returned unchanged. That
            ' result is Nothing until a valid source has been seen.
            If IsValidDataSource(obj) Then
                If prvObject IsNot obj Then
                    prvFilteredObject = Nothing
                    prvObject = obj
                End If
                If prvFilteredObject Is Nothing Then
                    Dim filtered As Object = GetFilteredDataSource(obj)
                    ' A filtered result that is not a valid data source falls back to the
                    ' unfiltered object.
                    If IsValidDataSource(filtered) Then
                        prvFilteredObject = filtered
                    Else
                        prvFilteredObject = obj
                    End If
                End If
            End If
            Return prvFilteredObject
        End Get
    End Property

    Protected Overridable Sub OnFolderViewChanged()
    End Sub

#Region " View Definitions "

    Public Overridable Function GetDefinedViews() As WellaBex.Application.FolderView()
        Return Nothing
    End Function

#End Region

    Public Overridable ReadOnly Property ItemCount() As Integer
        Get
            Return -1
        End Get
    End Property

#Region " Print Methods and Properties "

    '***** Print support

    Public Overridable ReadOnly Property Printable() As Boolean

        Get
            Return False
        End Get

    End Property

    Public Overridable Sub PrintPreview(ByVal ownerForm As Form)
    End Sub

    Public Overridable Sub Print()
    End Sub

    Public Overridable Sub Open()
    End Sub

#End Region

#Region " Events "

    Public Event CurrentItemChanged As EventHandler

    ''' <summary>
    ''' Pending changes are flushed before listeners run. The event is raised only while a database
    ''' connection exists, and handler exceptions are logged rather than passed to the caller.
    ''' </summary>
    Protected Overridable Sub OnCurrentItemChanged(ByVal e As System.EventArgs)
        UpdateDataProvider()
        Try
            If ConnectionManager.IsConnection(False) Then
                RaiseEvent CurrentItemChanged(Me, e)
            End If
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try
    End Sub

#End Region

#Region " Control's availability depending on user rights "

    Protected Shared Function GetUiEnabled(ByVal ok As Boolean) As Janus.Windows.UI.InheritableBoolean
        If ok Then
            Return Janus.Windows.UI.InheritableBoolean.True
        Else
            Return Janus.Windows.UI.InheritableBoolean.False
        End If
    End Function

    Protected Shared Sub SetEnabled(ByVal cmd As Janus.Windows.UI.CommandBars.UICommand, ByVal value As Janus.Windows.UI.InheritableBoolean)
        ' The property is assigned only on a real change, so repeating the same value sets
        ' nothing.
        If cmd.Enabled <> value Then
            cmd.Enabled = value
        End If
    End Sub

    Protected Shared Sub SetVisible(ByVal cmd As Janus.Windows.UI.CommandBars.UICommand, ByVal value As Janus.Windows.UI.InheritableBoolean)
        If cmd.Visible <> value Then
            cmd.Visible = value
        End If
    End Sub

    Protected Shared Function GetUiEnabled(ByVal action As WellaBex.BusinessLayer.PermittedAction) As Janus.Windows.UI.InheritableBoolean
        Return GetUiEnabled(WellaBex.BusinessLayer.Settings.HasAccessToAction(action))
    End Function

#End Region

#Region " CurrentItem "

	Public Overridable ReadOnly Property CurrentItem() As Object Implements IContentControl.CurrentItem
		Get
			Return Nothing
		End Get
	End Property

	<Browsable(False)> _
	<DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Overridable ReadOnly Property SelectedItems() As Object()
		Get
			Return Nothing
		End Get
	End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property CurrentPosition() As Integer
        Get
            Return -1
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property CurrentId() As Object
        Get
            Return Nothing
        End Get
        Set(ByVal value As Object)

        End Set
    End Property

    Public Overridable ReadOnly Property DeleteSupported() As Boolean
        Get
            Return Settings.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Delete)
        End Get
    End Property

    Public Overridable Function CanDelete(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason
        Return New ManageDataFailureReason() With {.OK = False, .Reason = "Object does not support deletions"}
    End Function

    Public Overridable Function CanEdit(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason
        Return New ManageDataFailureReason() With {.OK = False, .Reason = "Object does not support edits"}
    End Function

    Public Overridable Sub Delete()

    End Sub

    Protected Enum ActionMode
        Duplicate
    End Enum

    Protected Function CheckAction(ByVal mode As ActionMode) As Boolean

        Select Case mode
            Case ActionMode.Duplicate
                ' Missing create permission stops with a warning before CanEdit is consulted. The
                ' base CanEdit always refuses, so duplication succeeds only in views that override
                ' it.
                If Not Settings.HasAccessToModule(Me.ObjectTypeID, BusinessLayer.AccessPermissionLevels.Create) Then
                    WellaBexApp.ShowWarning("You do not have permission to create new objects of this type")
                    Return False
                End If
                Dim mdfr As ManageDataFailureReason = Me.CanEdit(CheckObjectStateMode.Add)
                If mdfr.OK Then
                    Return True
                Else
                    WellaBexApp.ShowError(mdfr.Reason)
                End If
        End Select
        Return False

    End Function

    Public Overridable ReadOnly Property OpenSupported() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Overidable method that determines if an object can be edited or not.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>The main use of this property was enabling the open functionality for
    ''' read-only view types for which it was conceivable to be able to view a record 
    ''' but not actually edit it.</remarks>
    Public Overridable ReadOnly Property CanOpen() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Overridable method that determines if save operations should be enabled at application level
    ''' </summary>
    ''' <value></value>
    ''' <remarks>The main use of this method was enabling the + disabling the save operations
    ''' on the active View control and the MainForm
    ''' </remarks>
    Public Overridable ReadOnly Property CanSave() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable Sub Save()

    End Sub

    Public Overridable Function Edit() As Boolean

        ' Nothing converts to False here.
        Return Nothing

    End Function

#End Region

#Region " Toolbars "

    Public Overridable ReadOnly Property ControlCommandManager() As Janus.Windows.UI.CommandBars.UICommandManager
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region " Bindings "

    Public Overridable Sub UpdateBindings()
        ' Re-reads every binding tied to the currency manager of the current DataSource, so the
        ' controls show the source's latest values.
        For Each binding As System.Windows.Forms.Binding In Me.BindingContext.Item(DataSource).Bindings
            binding.ReadValue()
        Next
    End Sub

#End Region

#Region "Details' Properties "

    Private mShowDetailsPanel As Boolean = True

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ShowDetailsPanel() As Boolean
        Get
            Return mShowDetailsPanel
        End Get
        Set(ByVal value As Boolean)
            mShowDetailsPanel = value
        End Set
    End Property

    Private mShowTabsPanel As Boolean = True

    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ShowTabsPanel() As Boolean
        Get
            Return mShowTabsPanel
        End Get
        Set(ByVal value As Boolean)
            mShowTabsPanel = value
        End Set
    End Property

#End Region

    Public Overridable Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        'To Override
    End Sub

    Public Overridable Function GetDetailFieldsList() As IEnumerable(Of BusinessLayer.ILegacyFieldInfo)
        'to be overriden by each view allowing grid columns
        Return Nothing
    End Function

    Public Overridable Function GetExtendedConditions() As WellaBex.BusinessLayer.ExtendedConditions
        Return Nothing
    End Function

    Friend Function GetXlsExportTable(ByVal tableName As String, ByVal maxRows As Integer) As DataTable
        Dim ef As GridColumnData()

        Dim exp As IExtraFieldExporter = Me.ExtraFieldExporter
        If exp IsNot Nothing Then
            Dim lst As IEnumerable(Of GridColumnData) = exp.ExtraFields()
            ' Having no exporter and having an exporter with no extra fields both pass Nothing.
            If lst Is Nothing Then
                ef = Nothing
            Else
                ef = lst.ToArray()
            End If
        Else
            ef = Nothing
        End If
        Return GetXlsExportTable(tableName, maxRows, ef)
    End Function

    Friend Function GetXlsExportTable(ByVal tableName As String, ByVal maxRows As Integer, ByVal extraFields As GridColumnData()) As DataTable
        Dim frmExportFields As New frmExportFields
        Dim grid As IGridAdapter = Me.GetGridAdapter()

        Using frmExportFields
            ' Cancelling the field dialog returns Nothing, and so does choosing no fields.
            If frmExportFields.ShowDialog(grid, Me.ParentForm, extraFields) <> DialogResult.OK Then
                Return Nothing
            End If
        End Using

        If frmExportFields.mExportFields Is Nothing OrElse frmExportFields.mExportFields.Count = 0 Then
            Exit Function
        End If

        Return Me.GetXlsExportTable(grid, tableName, frmExportFields.mExportFields, maxRows, False)
    End Function

    Protected Overridable Sub EnsureLoadBatchInSync(ByVal list As IEnumerable(Of Object))
    End Sub

    Private Sub EnsureLoadBatchInSync1(ByVal list As IEnumerable(Of Object)) Implements IObjectControlHost.EnsureLoadBatchInSync
        EnsureLoadBatchInSync(list)
    End Sub

    Protected Friend Overridable Sub EnsureLoadInSync(ByVal obj As Object)
    End Sub

    Private Sub EnsureLoadInSync1(ByVal obj As Object) Implements IObjectControlHost.EnsureLoadInSync
        EnsureLoadInSync(obj)
    End Sub

    Protected Overridable Function UpdateDetailColumns() As Boolean
        Return False
    End Function

    Protected Overridable Sub LoadRow(ByVal row As IGridRowAdapter, ByVal setValue As Action(Of IGridColumnAdapter, Object), ByVal forceColumns As IGridColumnAdapter())
    End Sub

    Private Sub LoadRow1(ByVal row As IGridRowAdapter, ByVal setValue As Action(Of IGridColumnAdapter, Object), ByVal forceColumns As IGridColumnAdapter()) Implements IObjectControlHost.LoadRow
        LoadRow(row, setValue, forceColumns)
    End Sub

    Protected Shared Sub ExecuteViewAccounts(ByVal grid As IGridAdapter, ByVal collectAccounts As Boolean, ByVal collectLeads As Boolean)
        Dim explicitList As Object() = grid.GetSelectedRows().Select(Function(x) x.DataObject).ToArray()
        If explicitList.Count > 0 Then
            Dim accIds As New HashSet(Of Guid)
            Dim leadIds As New HashSet(Of Guid)
            For Each obj As Object In explicitList
                If collectAccounts AndAlso TypeOf (obj) Is IAccountRefObject Then
                    accIds.Add(CType(obj, IAccountRefObject).AccountId)
                End If
                If collectLeads AndAlso TypeOf (obj) Is ILeadSubObject Then
                    leadIds.Add(CType(obj, ILeadSubObject).LeadID)
                End If
            Next
            ' Guid.Empty is removed so it never reaches the filter. The folder opens only if a
            ' real ID remains.
            accIds.Remove(Guid.Empty)
            leadIds.Remove(Guid.Empty)
            If accIds.Any() OrElse leadIds.Any() Then
                Dim fldr As AccountsFolderBase = WellaBexApp.RootFolder().AccountsFolder()
                Dim crit As BusinessLayer.Accounts.AccountListCrit = DirectCast(fldr.ListCritCreate(), BusinessLayer.Accounts.AccountListCrit)
                crit.IdList = accIds
                crit.LeadList = leadIds
                WellaBexApp.MainForm().ActivateFolder(fldr, crit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gets the checked status of a checkstate edit control
    ''' </summary>
    ''' <param name="c">Non Null control using CheckState property (3-state option)</param>
    ''' <returns>Null for Indeterminate value, boolean otherwise</returns>
    ''' <remarks>Not used in LINQ model</remarks>
    Protected Friend Shared Function GetChecked(ByVal c As Janus.Windows.EditControls.UICheckBox) As Boolean?
        Select Case c.CheckState
            Case CheckState.Unchecked
                Return False
            Case CheckState.Checked
                Return True
        End Select
        ' Indeterminate, or any other state, maps to Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the checkstate status of a checkstate edit control
    ''' </summary>
    ''' <param name="c">the checkbox to be set</param>
    ''' <param name="value">the value to be set, or Nothing (not exactly Null) for Indeterminate state</param>
    ''' <remarks>Not used in LINQ model</remarks>
    Protected Friend Shared Sub SetChecked(ByVal c As Janus.Windows.EditControls.UICheckBox, ByVal value As Boolean?)
        ' Three-state mode is needed so that Nothing can be shown as Indeterminate.
        If Not c.ThreeState Then
            c.ThreeState = True
        End If
        ' All data bindings of the checkbox are removed, so the state set here stays unbound
        ' afterwards.
        c.DataBindings.Clear()
        If value.HasValue Then
            If value.Value Then
                c.CheckState = CheckState.Checked
            Else
                c.CheckState = CheckState.Unchecked
            End If
        Else
            c.CheckState = CheckState.Indeterminate
        End If
    End Sub

    Protected Shared Sub ExecuteViewContacts(ByVal grid As IGridAdapter, ByVal collectContacts As Boolean, ByVal collectLeads As Boolean, ByVal collectAccounts As Boolean)
        Dim explicitList As Object() = grid.GetSelectedRows().Select(Function(x) x.DataObject).ToArray()
        If explicitList.Count > 0 Then
            Dim cntIds As New HashSet(Of Guid)
            Dim leadIds As New HashSet(Of Guid)
            Dim accIds As New HashSet(Of Guid)
            ' One object can add both the contacts it contains and its own contact ID.
            For Each obj As Object In explicitList.ToArray()
                If collectContacts Then
                    Dim multi As IContactsContainer = TryCast(obj, IContactsContainer)
                    If multi IsNot Nothing Then
                        For Each id As Guid In multi.ContactIds
                            cntIds.Add(id)
                        Next
                    End If
                    Dim si As IContactRefObject = TryCast(obj, IContactRefObject)
                    If Not si Is Nothing Then
                        cntIds.Add(si.ContactId)
                    End If
                End If
                If collectLeads Then
                    Dim si As ILeadSubObject = TryCast(obj, ILeadSubObject)
                    If Not si Is Nothing Then
                        leadIds.Add(si.LeadID)
                    End If
                End If
                If collectAccounts Then
                    Dim si As IAccountRefObject = TryCast(obj, IAccountRefObject)
                    If Not si Is Nothing Then
                        accIds.Add(si.AccountId)
                    End If
                End If
            Next
            cntIds.Remove(Guid.Empty)
            leadIds.Remove(Guid.Empty)
            accIds.Remove(Guid.Empty)
            If cntIds.Count > 0 OrElse leadIds.Count > 0 OrElse accIds.Count > 0 Then
                Dim fldr As ContactsFolderBase = WellaBexApp.RootFolder().ContactsFolder()
                Dim crit As BusinessLayer.Contacts.ContactsListCrit = CType(fldr.ListCritCreate(), BusinessLayer.Contacts.ContactsListCrit)
                crit.IdList = cntIds
                crit.LeadIds = leadIds
                ' AccountIds is set only when accounts were found, while IdList and LeadIds are
                ' always assigned, possibly empty.
                If accIds.Count > 0 Then
                    crit.AccountIds = accIds
                End If
                WellaBexApp.MainForm().ActivateFolder(fldr, crit)
            End If
        End If
    End Sub
    Protected Function GetXlsExportTable(ByVal grid As IGridAdapter, ByVal tableName As String, ByVal expColumns As IEnumerable(Of IGridColumnAdapter), ByVal maxRows As Integer, ByVal includeExtraColumns As Boolean) As DataTable
        Dim exportinfo As ReportExportInfo
        If expColumns Is Nothing Then
            exportinfo = Nothing
        Else
            ' The keys of the chosen columns become the advanced fields. Without columns, no
            ' export info is passed.
            exportinfo = New ReportExportInfo With {.AdvancedFields = expColumns.Select(Function(c) c.Key).ToArray()}
        End If
        Return GetXlsExportTable(grid, tableName, expColumns, maxRows, includeExtraColumns, exportinfo)
    End Function

    Protected Function GetXlsExportTable(ByVal grid As IGridAdapter, ByVal tableName As String, ByVal expColumns As IEnumerable(Of IGridColumnAdapter), ByVal maxRows As Integer, ByVal includeExtraColumns As Boolean, ByVal exportInfo As ReportExportInfo) As DataTable
        ' Detail columns are brought up to date before the grid is read.
        Me.UpdateDetailColumns()
        Dim dem As New DataExportModule
        dem.ExportInfo = exportInfo
        dem.TableName = tableName
        dem.MaxRows = maxRows
        If includeExtraColumns Then
            ' The base ExtraFieldExporter returns a new exporter on each call.
            dem.ExtraFields = Me.ExtraFieldExporter.ExtraFields()
        End If
        Dim dt As DataTable = dem.GetXlsExportTable(grid, expColumns, Me, includeExtraColumns)

        ' Columns registered with AddRemovedColumn are added back as empty text columns, so the
        ' table keeps them even when the grid no longer shows them.
        If Me.removedColumns IsNot Nothing Then
            For Each fieldName As String In Me.removedColumns

                If Not dt.Columns.Contains(fieldName) Then
                    dt.Columns.Add(New DataColumn(fieldName))
                End If
            Next
        End If

        Return dt
    End Function

    Private removedColumns As List(Of String)

    Protected Sub AddRemovedColumn(ByVal fieldName As String)
        If Me.removedColumns Is Nothing Then
            Me.removedColumns = New List(Of String)
        End If
        ' Each name is kept once, and the list is created on first use.
        If Not removedColumns.Contains(fieldName) Then
            removedColumns.Add(fieldName)
        End If

    End Sub

    Public Overridable Sub ResumeDataBinding() Implements IContentControl.ResumeDataBinding
        'nothing to do here
    End Sub

    Public Overridable Sub SuspendDataBinding() Implements IContentControl.SuspendDataBinding
        'nothing to do here
    End Sub

#Region " Extra Fields "

    Protected Overridable ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter Implements IObjectControlHost.ExtraFieldExporter
        Get
            Return New ExtraFieldExporterBase()
        End Get
    End Property

#End Region

End Class
