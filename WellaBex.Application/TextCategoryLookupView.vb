' Provides a text-and-category lookup panel that runs searches for one folder of business objects
' and shows the results in that folder's content view. The generic base wires the skin's Find,
' List All and Advanced Search commands, a live-search timer that searches once typing has paused,
' and a folder tree whose selection filters the content view. Subclasses build the criteria, run
' the worker body and apply results. A search requested while the worker is busy is parked in
' nextSearch and the worker is cancelled; the completion handler then starts the parked search
' instead of applying the cancelled one. TrapEnterButton makes Enter inside the lookup press Find,
' and BgWrapper lets business-layer code report partial results and poll cancellation through the
' worker.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.LocalDb
Imports WellaBex.WinControls
Imports WellaBex.WinControls.Skins
Imports System.Threading
Imports WellaBex.WinControls.JanusControls
Imports GCF

''' <summary>
''' T is the business object bound to the advanced-search form; X is its serialized structure, used
''' as the search template.
''' </summary>
Public MustInherit Class TextCategoryLookupView(Of T As {Class, ISerializedTo(Of X)}, X As Structure)
    Implements IDisposable, IRefreshable

    Protected WithEvents SkinObject As ILookupTextWithCategories
    Private WithEvents TreeFolderView1 As JanusControls.TreeFolderView
    ''' <summary>
    ''' The TrapEnterButton stays reachable through the Enter and Leave handlers it attaches to the
    ''' skin control, so this weak reference does not by itself keep it alive.
    ''' </summary>
    Private trapEnter As WeakReference
    Protected WithEvents bgFetch As ComponentModel.BackgroundWorker
    Private WithEvents timer1 As System.Windows.Forms.Timer

    Private folderSerializer As ISerializerHelper(Of FolderInfo)
    Private rootFolderInfo As FolderInfo
    Private _isInUpdateLookup As Boolean

    ''' <summary>
    ''' With the setting at 0, live search is off for a Linq data provider and on otherwise; any
    ''' other setting value turns it on.
    ''' </summary>
    Protected Overridable ReadOnly Property EnableLiveSearch() As Boolean
        Get
            If My.Settings.EnableLiveSearchMode = 0 Then
                If GetFolder.DataProvider.IsLinq Then
                    Return False
                Else
                    Return True
                End If
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' SkinObject is assigned before UpdateLabel because subclasses write captions through it.
    ''' RefreshData comes last because it reads timer1 and EnableLiveSearch.
    ''' </summary>
    Protected Sub Init(ByVal skin As ILookupTextWithCategories, ByVal treeFolderView As JanusControls.TreeFolderView)
        SkinObject = skin
        trapEnter = New WeakReference(New TrapEnterButton(skin.Skin, skin.FindButton))


        UpdateLabel()
        TreeFolderView1 = treeFolderView
        bgFetch = New ComponentModel.BackgroundWorker
        bgFetch.WorkerSupportsCancellation = True
        bgFetch.WorkerReportsProgress = True
        ' Registering the worker and timer with the skin's container ties their disposal to that
        ' container.
        skin.SkinContainer.Add(bgFetch)
        timer1 = New System.Windows.Forms.Timer(skin.SkinContainer)
        ' This is only the polling rate; the typing pause that triggers a search is measured
        ' separately in Timer1_Tick.
        timer1.Interval = 100

        RefreshData()
    End Sub

    Protected ReadOnly Property IsInUpdateLookup() As Boolean
        Get
            Return _isInUpdateLookup
        End Get
    End Property

    ''' <summary>
    ''' The flag is true only while UpdateLookupInner runs and is reset in Finally even on failure;
    ''' exceptions are logged, not rethrown.
    ''' </summary>
    Public Sub UpdateLookup()
        _isInUpdateLookup = True
        Try
            UpdateLookupInner()
        Catch ex As Exception
            LogService.Log(ex, "")
        Finally
            _isInUpdateLookup = False
        End Try
    End Sub

    Protected Overridable Sub UpdateLookupInner()
        UpdateLabel()
        Dim local As LocalDatabase = LocalDatabase.Current
        If local IsNot Nothing Then
            ' The serializer is keyed by the type name plus "s", so Contact gives "Contacts".
            folderSerializer = local.GetFolderSerializer(GetType(T).Name & "s")
            rootFolderInfo = folderSerializer.Load()
            ' With nothing saved yet, a root named "New" is used; it is saved only when the tree
            ' first reports a structure change.
            If rootFolderInfo Is Nothing Then
                rootFolderInfo = New FolderInfo
                rootFolderInfo.Name = "New"
            End If
            If TreeFolderView1 IsNot Nothing Then
                TreeFolderView1.BindFolder(rootFolderInfo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The whole tree is saved on each structural change; before UpdateLookupInner has loaded a
    ''' root there is nothing to save.
    ''' </summary>
    Private Sub TreeFolderView1_StructureUpdated(ByVal sender As Object, ByVal e As EventArgs) Handles TreeFolderView1.StructureUpdated
        If rootFolderInfo IsNot Nothing Then
            folderSerializer.Save(rootFolderInfo)
        End If
    End Sub

    ''' <summary>
    ''' Dropped objects move to the target folder. The view is refiltered only when a non-root
    ''' folder is shown and the target is not among its ids, because then the moved objects no
    ''' longer match the current filter.
    ''' </summary>
    Private Sub TreeFolderView1_BizDrop(ByVal sender As Object, ByVal e As BizDropEventArgs) Handles TreeFolderView1.BizDrop
        Dim objs() As Object = e.Provider.GetSelectedObjects(False)
        Dim fld As FolderInfo = e.Folder
        ' Each selected object is cast to IFolderableObject, so an object of another type throws
        ' InvalidCastException.
        For Each obj As IFolderableObject In objs
            obj.FolderID = fld.Id
        Next
        If TreeFolderView1.CurrentFolder IsNot Nothing AndAlso Not TreeFolderView1.CurrentFolder.IsRoot AndAlso _
            Not System.Linq.Enumerable.Contains(Of Guid)(TreeFolderView1.CurrentFolder.AllIds(), fld.Id) Then
            ReapplyFolderFilter()
        End If
    End Sub

    Private Sub TreeFolderView1_CurrentFolderChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TreeFolderView1.CurrentFolderChanged
        ReapplyFolderFilter()
    End Sub

    ''' <summary>
    ''' A non-root folder filters the content view to the ids its AllIds returns; no folder or the
    ''' root clears the filter so everything shows.
    ''' </summary>
    Public Sub ReapplyFolderFilter()
        If TreeFolderView1 IsNot Nothing Then
            Dim folder As FolderInfo = TreeFolderView1.CurrentFolder
            Dim fltr As FolderFilter
            If folder IsNot Nothing AndAlso Not folder.IsRoot Then
                fltr = New FolderFilter
                fltr.IncludeFolders = System.Linq.Enumerable.ToArray(Of Guid)(folder.AllIds())
            Else
                fltr = Nothing
            End If
            Dim application As ApplicationFolder = GetFolder()

            Dim cv As ContentViewControl = application.CurrentContentView
            cv.FilterObject = fltr
            cv.ApplyCustomFilter()
        End If
    End Sub


    Private Sub btnLookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SkinObject.CommandFind
        DoSearch()
    End Sub

    ''' <summary>
    ''' useCombos is True here, so checked categories take part in a Find search.
    ''' </summary>
    Protected Sub DoSearch()
        lastToSearch = SkinObject.Text
        SkinObject.Text = ""

        DoSearch(New SearchData() With {.Text = lastToSearch}, True)
    End Sub

    Protected Overridable Sub ClearAll()
        SkinObject.Text = ""
    End Sub

    ''' <summary>
    ''' Text and category checks are cleared first, and useCombos is False, so List All ignores any
    ''' category selection.
    ''' </summary>
    Private Sub btnListAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SkinObject.CommandListAll
        ClearAll()
        DoSearch(ListAllSearchData(), False)
    End Sub

    Protected Overridable Function ListAllSearchData() As SearchData
        Return New SearchData() With {.Text = ""}
    End Function

    ''' <summary>
    ''' ByRef is needed because X is a structure: changes must be written back to the caller's copy
    ''' before it is used as the template.
    ''' </summary>
    Protected Overridable Sub UpdateSearchData(ByRef d As X, ByVal frm As DataForm)
    End Sub

    ''' <summary>
    ''' A new object in search mode is bound to the form; on OK its serialized form becomes the
    ''' template. The form is disposed on every path.
    ''' </summary>
    Private Sub btnAdvancedSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SkinObject.CommandAdvancedSearch
        Dim frm As DataForm = CreateDataForm()
        Try
            Dim myObj As T = CreateNewObject(NewObjectMode.Search)
            frm.DataSource = myObj
            If frm.ShowDialog(SkinObject.Skin.FindForm()) = DialogResult.OK Then
                Dim obj As X = myObj.GetSerializedInfo()
                UpdateSearchData(obj, frm)
                DoSearch(New SearchData() With {.Obj = obj}, False)
            End If
        Finally
            If frm IsNot Nothing Then frm.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' These two fields record when the box text last changed, for the live-search pause.
    ''' </summary>
    Private lastCheckText As String
    Private lastCheckTime As DateTime = Date.Now
    ''' <summary>
    ''' Example with a 500 ms delay: typing "ab" at 0 ms makes the ticks at 100 to 400 ms return;
    ''' the first tick at or after 500 ms searches "ab" once, and later ticks stop because "ab"
    ''' equals lastToSearch.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer1.Tick
        ' A parked search is retried before any live-search check; if the worker is still busy,
        ' DoSearch parks it again.
        If nextSearch IsNot Nothing Then
            DoSearch(nextSearch, nextUseCombos)
            Return
        End If
        Dim s As String = SkinObject.Text
        If s <> lastCheckText Then
            lastCheckText = s
            lastCheckTime = Date.Now
        End If
        If Date.Now.Subtract(lastCheckTime).TotalMilliseconds < My.Settings.EnableLiveSearchDelayMs Then
            Return
        Else
            If s = lastToSearch Then Return
            ' Live searches never use the category combos.
            If Not String.IsNullOrEmpty(SkinObject.Text) Then
                lastToSearch = SkinObject.Text
                If bgFetch.IsBusy Then
                    nextSearch = New SearchData() With {.Text = lastToSearch}
                    nextUseCombos = False
                    bgFetch.CancelAsync()
                Else
                    DoSearch(New SearchData() With {.Text = lastToSearch}, False)
                End If
            Else
                ' Resetting after the box is emptied lets retyping the previous text trigger a
                ' search again.
                lastToSearch = ""
            End If
        End If
    End Sub


    ''' <summary>
    ''' Exceptions are stored as the result rather than thrown, so the completion handler can show
    ''' them; e.Error still covers the standard path.
    ''' </summary>
    Private Sub bgFetch_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgFetch.DoWork
        Try
            DoWorkInner(e)
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Protected MustOverride Sub DoWorkInner(ByVal e As ComponentModel.DoWorkEventArgs)

    Protected lastToSearch As String
    ''' <summary>
    ''' full is True only for the final result; partial results pass False, so CompleteLoad runs
    ''' once at the end and only when this folder is the one shown.
    ''' </summary>
    Protected Sub LoadFolder(ByVal obj As Object, ByVal full As Boolean)
        Dim folder As ApplicationFolder = GetFolder()
        folder.ListCritCreateAndApply(obj, False)
        folder.CurrentContentView.FastMode = True
        folder.Load(True)
        If full AndAlso WellaBexApp.MainForm.CurrentFolder Is folder Then
            WellaBexApp.MainForm.CompleteLoad()
        End If
    End Sub

    ''' <summary>
    ''' Partial results are loaded as they arrive; an error is shown instead of escaping the
    ''' progress event.
    ''' </summary>
    Private Sub bgFetch_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgFetch.ProgressChanged
        Try
            LoadFolder(e.UserState, False)
        Catch ex As Exception
            LogService.ShowEx(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Holds the search waiting for the running one to cancel; the subclass DoSearch clears it when
    ''' a search actually starts.
    ''' </summary>
    Protected nextSearch As SearchData
    Protected nextUseCombos As Boolean
    ''' <summary>
    ''' A cancelled run with a parked search starts that search and skips OnSearchCompleted.
    ''' Otherwise success needs no cancel, no error and a non-exception result; a cancellation with
    ''' nothing parked reports failure.
    ''' </summary>
    Private Sub bgFetch_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgFetch.RunWorkerCompleted
        If e.Cancelled AndAlso Me.nextSearch IsNot Nothing Then
            Me.DoSearch(nextSearch, nextUseCombos)
            Return
        End If
        If Not e.Cancelled AndAlso e.Error Is Nothing AndAlso TypeOf e.Result IsNot Exception Then
            OnSearchCompleted(e.Result, True)
        Else
            OnSearchCompleted(Nothing, False)
        End If
        ' Errors are shown after OnSearchCompleted so subclass UI state is restored first.
        If e.[Error] IsNot Nothing Then
            LogService.ShowEx(e.[Error])
        ElseIf TypeOf e.Result Is Exception Then
            LogService.ShowEx(DirectCast(e.Result, Exception))
        End If
    End Sub

    ''' <summary>
    ''' Either Text or the template Obj is used. IsObjectSet is needed because X is a structure and
    ''' cannot be Nothing, so an unset template would be indistinguishable from a default one.
    ''' </summary>
    Protected Class SearchData
        Public Text As String

        Private _objectSet As Boolean
        Public ReadOnly Property IsObjectSet() As Boolean
            Get
                Return _objectSet
            End Get
        End Property

        Private _obj As X
        Public Property Obj() As X
            Get
                Return _obj
            End Get
            Set(ByVal value As X)
                _obj = value
                ' Assigning Obj, even a default value, marks the search as an object search.
                _objectSet = True
            End Set
        End Property

    End Class


#Region " IDisposable Support "
    ' To detect redundant calls
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

#Region " IRefreshable "
    ''' <summary>
    ''' The timer follows EnableLiveSearch, so a changed setting takes effect on refresh.
    ''' </summary>
    Public Sub RefreshData() Implements IRefreshable.RefreshData
        timer1.Enabled = EnableLiveSearch
    End Sub

#End Region

    ''' <summary>
    ''' DoSearch receives every request from the commands, the timer and the completion handler;
    ''' DoWorkInner runs on the worker thread with whatever argument DoSearch passed to
    ''' RunWorkerAsync.
    ''' </summary>
    Protected MustOverride Sub OnSearchCompleted(ByVal result As Object, ByVal success As Boolean)
    Protected MustOverride Sub UpdateLabel()
    Protected MustOverride Sub DoSearch(ByVal data As SearchData, ByVal useCombos As Boolean)
    Protected MustOverride Function CreateNewObject(ByVal mode As NewObjectMode) As T
    Protected MustOverride Function CreateDataForm() As DataForm
    Protected MustOverride Function GetFolder() As ApplicationFolder
    Protected MustOverride Function GetNumberOfLinqDomainRecord() As Integer
End Class

''' <summary>
''' While focus is inside the control, the form's AcceptButton is swapped to the lookup button and
''' restored on leave; on Mono a message filter handles Enter instead.
''' </summary>
Friend Class TrapEnterButton
    Implements IMessageFilter

    Private WithEvents c As System.Windows.Forms.Control
    Private btnLookup As IButtonControl
    Private prvBackupFormAcceptButton As IButtonControl
    ' Mono's Form.ProcessDialogKey makes the accept button the active control before clicking it: that throws for
    ' TextLookupView's ButtonHelper (no parent) and takes the focus from the Find box. There Enter is caught before the form.
    Private Shared ReadOnly onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Public Sub New(ByVal control As System.Windows.Forms.Control, ByVal btn As IButtonControl)
        Me.c = control
        btnLookup = btn
    End Sub

    Private Sub PanelAdvanced_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles c.Enter
        If onMono Then System.Windows.Forms.Application.AddMessageFilter(Me) : Return
        Dim frm As Form = c.FindForm
        ' Without this guard, a second Enter before Leave would save the lookup button itself, and
        ' Leave would leave it as the accept button.
        If prvBackupFormAcceptButton IsNot btnLookup Then
            prvBackupFormAcceptButton = frm.AcceptButton
        End If
        frm.AcceptButton = btnLookup
    End Sub

    Private Sub PanelAdvanced_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c.Leave
        If onMono Then System.Windows.Forms.Application.RemoveMessageFilter(Me) : Return
        If c IsNot Nothing Then
            Dim frm As Form = c.FindForm
            If frm IsNot Nothing Then
                ' The saved button is restored and cleared, so the next Enter saves the form's
                ' button at that time.
                c.FindForm.AcceptButton = prvBackupFormAcceptButton
                prvBackupFormAcceptButton = Nothing
            End If
        End If
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' A key-down of Enter alone in the lookup presses the button, as .NET's form does with its accept button.
        If m.Msg <> &H100 OrElse m.WParam.ToInt32() <> Keys.Enter OrElse Control.ModifierKeys <> Keys.None OrElse Not c.ContainsFocus Then Return False
        ' Returning True consumes the key, so the focused text box does not also receive the
        ' Enter.
        btnLookup.PerformClick()
        Return True
    End Function

End Class

''' <summary>
''' Contacts lookup; two checked combos supply contact-type and product categories.
''' </summary>
Friend Class ContactLookupView
    Inherits TextCategoryLookupView(Of Contact, ContactFullInfo)

    ''' <summary>
    ''' Counts rows through a wrapped data context that is disposed on return.
    ''' </summary>
    Protected Overrides Function GetNumberOfLinqDomainRecord() As Integer
        Using cgdc As Linq.ClarityGridDataContext = Linq.ClarityGridDataContext.CreateWrapped()
            Return cgdc.ContactsViews.Count()
        End Using
    End Function

    Private WithEvents ContactType1CheckedComboBox1 As ContactType1CheckedComboBox
    Private WithEvents ContactType2CheckedComboBox1 As ContactType2CheckedComboBox
    ''' <summary>
    ''' The base Init runs first. The combos are then created and placed in the skin's two category
    ''' slots.
    ''' </summary>
    Public Sub Init(ByVal skin As ILookupTextWithCategories)
        MyBase.Init(skin, WellaBexApp.MainForm.TreeFolderViewContacts)

        ContactType1CheckedComboBox1 = New ContactType1CheckedComboBox
        ContactType2CheckedComboBox1 = New ContactType2CheckedComboBox

        skin.PlaceCategory1(Me.ContactType1CheckedComboBox1)
        skin.PlaceCategory2(Me.ContactType2CheckedComboBox1)
    End Sub


    ''' <summary>
    ''' The combos are refilled after the folder tree is reloaded.
    ''' </summary>
    Protected Overrides Sub UpdateLookupInner()
        MyBase.UpdateLookupInner()
        ContactType1CheckedComboBox1.FillTypes()
        ContactType2CheckedComboBox1.FillTypes()
    End Sub

    ''' <summary>
    ''' An account combo with no selected id searches by its typed text; an indeterminate
    ''' Outlook-sync check sets the field to Nothing.
    ''' </summary>
    Protected Overrides Sub UpdateSearchData(ByRef d As ContactFullInfo, ByVal frm As DataForm)
        Dim cpanel As ContactDataControl = CType(frm, ContactsDataForm).ContactMainDataControl1
        Dim cbAccount As AccountsComboBox = cpanel.cmbAccount
        If cbAccount.SelectedId = Nothing Then
            d.AccName = cbAccount.Text
        End If
        If cpanel.cbOLSync.CheckState = CheckState.Indeterminate Then
            d.SyncWithOutlook = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Hidden combos get Nothing as a caption. Any exception is ignored, leaving the captions
    ''' unchanged.
    ''' </summary>
    Protected Overrides Sub UpdateLabel()
        Try
            If ConnectionManager.IsConnection Then
                Dim t1 As String = If(ContactType1CheckedComboBox1.NeedToHide, Nothing, UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType))
                Dim t2 As String = If(ContactType2CheckedComboBox1.NeedToHide, Nothing, UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Product))
                SkinObject.SetCategoryCaptions(LookupWithCategoriesVisualType.NameOrganization, t1, t2)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Without the wrapper, FindContacts gets no host and can neither report partial results nor
    ''' see cancellation. Setting e.Cancel makes the completion handler see Cancelled.
    ''' </summary>
    Protected Overrides Sub DoWorkInner(ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim ibg As IAsyncOpHost
        If Not WellaBexApp.AvoidAsynchronousCalls Then
            Dim w As New BgWrapper(bgFetch)
            ibg = w
        Else
            ibg = Nothing
        End If
        Dim crit As FindContactsCriteria = CType(e.Argument, FindContactsCriteria)
        e.Result = Contacts.FindContacts(crit, ibg)
        If ibg IsNot Nothing Then
            e.Cancel = ibg.IsNeedToCancelBatch
        End If
    End Sub


    ''' <summary>
    ''' The combos are re-enabled on success and failure alike, since DoSearch disables them for
    ''' text searches.
    ''' </summary>
    Protected Overrides Sub OnSearchCompleted(ByVal result As Object, ByVal success As Boolean)
        If success Then
            ' The combos are disabled only by non-object searches. After an object search, where
            ' they do not apply, their checks are cleared.
            If ContactType1CheckedComboBox1.Enabled Then
                ContactType1CheckedComboBox1.InnerControl.UncheckAll()
                ContactType2CheckedComboBox1.InnerControl.UncheckAll()
            End If
            LoadFolder(result, True)
        End If
        ContactType1CheckedComboBox1.Enabled = True
        ContactType2CheckedComboBox1.Enabled = True
    End Sub

    Protected Overrides Sub ClearAll()
        MyBase.ClearAll()
        ContactType1CheckedComboBox1.InnerControl.UncheckAll()
        ContactType2CheckedComboBox1.InnerControl.UncheckAll()
    End Sub

    Protected Overrides Function GetFolder() As ApplicationFolder
        Return WellaBexApp.RootFolder.ContactsFolder
    End Function

    ''' <summary>
    ''' Example: Find with "smith" and two types checked gives Types with two ids and clears Search,
    ''' so categories replace the text. An object search instead copies Types, Products and Coords
    ''' from the template.
    ''' </summary>
    Protected Overrides Sub DoSearch(ByVal data As TextCategoryLookupView(Of Contact, ContactFullInfo).SearchData, ByVal useCombos As Boolean)
        If bgFetch.IsBusy Then
            nextSearch = data
            nextUseCombos = useCombos
            bgFetch.CancelAsync()
        Else
            Dim fldr As ApplicationFolder = GetFolder()
            Dim crit As FindContactsCriteria = CType(fldr.ListCritCreate, FindContactsCriteria)
            crit.Search = data.Text
            crit.Contact = data.Obj
            crit.ContactSet = data.IsObjectSet
            If Not data.IsObjectSet Then
                ContactType1CheckedComboBox1.Enabled = False
                ContactType2CheckedComboBox1.Enabled = False
                If useCombos Then
                    If ContactType1CheckedComboBox1.InnerControl.CheckedValues IsNot Nothing Then
                        crit.Types = System.Linq.Enumerable.ToArray(Of Guid)(System.Linq.Enumerable.Select(Of Object, Global.System.Guid)(DirectCast(ContactType1CheckedComboBox1.InnerControl.CheckedValues, IEnumerable(Of Object)), (Function(x) CType(x, Guid))))
                    End If
                    If ContactType2CheckedComboBox1.InnerControl.CheckedValues IsNot Nothing Then
                        crit.Products = System.Linq.Enumerable.ToArray(Of Guid)(System.Linq.Enumerable.Select(Of Object, Global.System.Guid)(DirectCast(ContactType2CheckedComboBox1.InnerControl.CheckedValues, IEnumerable(Of Object)), (Function(x) CType(x, Guid))))
                    End If
                    ' When either category list is set, the text is dropped.
                    If crit.Types IsNot Nothing OrElse crit.Products IsNot Nothing Then crit.Search = Nothing
                End If
            Else
                crit.Types = data.Obj.Types
                crit.Products = data.Obj.Products
                crit.Coords = data.Obj.Coords
            End If
            ' For an object search, lastToSearch takes the unchanged box text, so the timer does
            ' not start a text search.
            lastToSearch = If(data.IsObjectSet, SkinObject.Text, data.Text)
            crit.Cond = WellaBexApp.RootFolder.ContactsFolder.CurrentContentView.GetExtendedConditions
            If crit.Cond Is Nothing Then
                crit.Cond = New ExtendedConditions
            End If
            ' When no sort is given, results are sorted by Account, then Contact.
            If crit.Cond.SortedColumns Is Nothing OrElse Not System.Linq.Enumerable.Any(Of SortedColumn)(crit.Cond.SortedColumns) Then
                crit.Cond.SortedColumns = New SortedColumn() {New SortedColumn("Account", True), New SortedColumn("Contact", True)}
            End If
            ' The parked search is cleared here because this request is the one now starting.
            nextSearch = Nothing
            ' The criteria are saved through the folder's state serializer before the search runs.
            fldr.GetStateSerializer.Save(crit)
            ' A Linq provider skips the worker: the criteria go straight to OnSearchCompleted, and
            ' LoadFolder applies them to the folder.
            If fldr.DataProvider.IsLinq Then
                OnSearchCompleted(crit, True)
            Else
                bgFetch.RunWorkerAsync(crit)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form opens in AddNew mode and is set up for searching: Search caption, bottom panel
    ''' closed, fixed height not saved, and an empty owner disallowed.
    ''' </summary>
    Protected Overrides Function CreateDataForm() As DataForm
        Dim frm As New ContactsDataForm(DataFormMode.AddNew)

        frm.Text = "Contacts - Advanced Search"
        frm.OkButtonText = "Search"

        frm.uipBottom.Closed = True
        frm.Height = 375
        frm.IsAdvancedSearch = True
        frm.SaveSize = False
        frm.ContactMainDataControl1.cmbOwner.EmptyUserAllowed = False
        frm.ContactMainDataControl1.IsSearch = True
        Return frm
    End Function

    Protected Overrides Function CreateNewObject(ByVal mode As NewObjectMode) As Contact
        Return Contact.NewContact(mode)
    End Function
End Class

''' <summary>
''' Stored in an interface variable, this structure is boxed, so the worker reads a copy.
''' ReportThreshold stays fixed at one second after construction.
''' </summary>
<Serializable()> _
Structure BgWrapper
    Implements IAsyncOpHost
    Public BG As ComponentModel.BackgroundWorker
    Private dtReport As DateTime
    Public Sub New(ByVal worker As ComponentModel.BackgroundWorker)
        Me.BG = worker
        dtReport = Date.Now.AddSeconds(1)
    End Sub

    ''' <summary>
    ''' CancelAsync in DoSearch or the timer sets CancellationPending.
    ''' </summary>
    Public Function IsNeedToCancelBatch() As Boolean Implements WellaBex.BusinessLayer.IAsyncOpHost.IsNeedToCancelBatch
        Return BG.CancellationPending
    End Function

    Public Sub ReportPartialResults(ByVal percent As Integer, ByVal results As Object) Implements WellaBex.BusinessLayer.IAsyncOpHost.ReportPartialResults
        ' ReportProgress needs WorkerReportsProgress, which Init sets to True.
        BG.ReportProgress(percent, results)
    End Sub

    Public ReadOnly Property ReportThreshold() As DateTime Implements WellaBex.BusinessLayer.IAsyncOpHost.ReportThreshold
        Get
            Return dtReport
        End Get
    End Property
End Structure
