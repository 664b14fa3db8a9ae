''' <summary>
''' Contracts that let forms, grids, dialogs, validators and services be used without knowing their
''' concrete classes. Grid data is read through IGridAdapter, which hands out IGridColumnAdapter and
''' IGridRowAdapter objects. IObjectControlHost loads rows and supplies an IExtraFieldExporter,
''' which converts extra field values given a ReportExportInfo. IUiValidationService splits its
''' checks between the UI thread and a background thread, then shows the background results.
''' </summary>
Public Interface IContentControl
    Sub SuspendDataBinding()
    Sub ResumeDataBinding()
    ''' <summary>
    ''' The object the form shows or edits now (Nothing when none).
    ''' </summary>
    ReadOnly Property CurrentItem As Object
End Interface

Public Interface ICoordHandler
    ReadOnly Property IsMultiCoord As Boolean
End Interface

Public Interface IEditGroupControl
    Event RefreshData As EventHandler
End Interface

''' <summary>
''' Inherits IDisposable, so each controller should be disposed once DoShowAndSend returns; Init
''' accepts any sequence whose element type implements IContactData.
''' </summary>
Public Interface IEmailContactsController
    Inherits IDisposable
    Sub Init(Of T As WellaBex.BusinessLayer.IContactData)(contacts As IEnumerable(Of T))
    Sub AddAttachment(filePath As String)
    Property SubjectLine As String
    Property UseEmail As String
    Function DoShowAndSend(owner As IWin32Window) As Boolean
End Interface

Public Interface IEmbeddableSearchGrid
    Sub EnterSelectMode(callbackSelect As Action(Of Object), callbackSearchStarted As Action, callbackSearchFinished As Action)
    Sub Search(text As String, requireEmail As Boolean)
End Interface

Public Interface IExtraFieldExporter
    Function ConvertExtraField(o As Object, field As IGridColumnAdapter, exportInfo As ReportExportInfo) As Object
    Function ExtraFields() As IEnumerable(Of GridColumnData)
End Interface

Public Interface IFormDialog
    ReadOnly Property IsRunning As Boolean
    Sub DoShow(host As IWin32Window, autoRun As Boolean)
    Function DoRun() As Boolean
    ReadOnly Property IsSuspended As Boolean
End Interface

Public Interface IGridAdapter
    Function GetColumnsInOrder(includeAll As Boolean) As IEnumerable(Of IGridColumnAdapter)
    Function CreateExtraColumn(columnData As GridColumnData) As IGridColumnAdapter
    Function GetSelectedRows() As IEnumerable(Of IGridRowAdapter)
    Function GetAllRows() As IEnumerable(Of IGridRowAdapter)
    Function IsExtraColumn(col As IGridColumnAdapter) As Boolean
End Interface

Public Interface IGridColumnAdapter
    Property Caption As String
    Property Tag As Object
    ReadOnly Property FriendlyName As String
    ReadOnly Property Key As String
    ReadOnly Property DataMember As String
    Function NeedReloadRow() As Boolean
    ReadOnly Property DataType As Type
    Property FormatString As String
End Interface

Public Interface IGridRowAdapter
    ReadOnly Property DataObject As Object
    ''' <summary>
    ''' Yields two results: the return value and whatever is written to the ByRef valueOrg, so
    ''' callers must pass a variable, not an expression, to receive the second one.
    ''' </summary>
    Function GetCellValue(column As IGridColumnAdapter, dict As Dictionary(Of IGridColumnAdapter, Object), ByRef valueOrg As Object) As Object
End Interface

Public Interface IMeetingsView
    ''' <summary>
    ''' Edit is overloaded by id or by Task object; both return an EditResult, whose default value 0
    ''' is NoAction.
    ''' </summary>
    Function Edit(taskId As Guid, contactEnabled As Boolean) As EditResult
    Function Edit(task As WellaBex.BusinessLayer.Task, contactEnabled As Boolean) As EditResult
    Function Delete(taskId As Guid) As Boolean
    Sub ShowReadOnly(taskId As Guid)
    Sub RefreshAppointment(task As WellaBex.BusinessLayer.Task)
    Sub AfterDelete(taskId As Guid)
    Function GetSelectedMeetings() As IEnumerable(Of WellaBex.BusinessLayer.Task)
End Interface

''' <summary>
''' Friend, so this interface can be implemented and used only within this assembly.
''' </summary>
Friend Interface IObjectControlHost
    Sub EnsureLoadBatchInSync(list As IEnumerable(Of Object))
    Sub EnsureLoadInSync(obj As Object)
    Sub LoadRow(row As IGridRowAdapter, setValue As Action(Of IGridColumnAdapter, Object), forceColumns As IGridColumnAdapter())
    ReadOnly Property SupportsLoadInSync As Boolean
    ReadOnly Property ExtraFieldExporter As IExtraFieldExporter
End Interface

Public Interface IRefreshAction
    Sub Refresh(key As Object)
End Interface

Public Interface IRefreshable
    Sub RefreshData()
End Interface

Friend Interface IReportFormHandler
    ReadOnly Property TableName As String
    ReadOnly Property FolderName As String
    ReadOnly Property DataSetName As String
    ReadOnly Property FormText As String
    Function GetLayoutName() As String
    Function GetData() As Object
    Function GetDetailFieldsList() As IList
    Function GetNewReportName() As String
End Interface

Public Interface IUiErrorProvider
    Sub Clear()
    Sub SetError(control As Control, value As String)
End Interface

''' <summary>
''' Inherits IRefreshable, so every implementation must also provide RefreshData; the value returned
''' by ValidateOnBackgroundThread is the type that ShowValidationResults takes back.
''' </summary>
Public Interface IUiValidationService(Of T)
    Inherits IRefreshable
    Sub AddControl(control As Control, key As String)
    Function ValidateOnUiThread(data As T) As WellaBex.CommonData.ValidationResultReason
    Function ValidateOnBackgroundThread(data As T) As ValidateOnBackgroundThreadResults
    Sub ShowValidationResults(value As ValidateOnBackgroundThreadResults)
End Interface

Public Interface IUpdaterService
    ReadOnly Property IsDeployed As Boolean
    ReadOnly Property CurrentVersion As Version
    Sub CheckForUpdates()
End Interface
