' Shows the current record's detail fields as a stack of FieldViewControl rows, one per enabled
' descriptor, each bound one-way to either a custom-field descriptor or the parent DetailControl's
' data. Setting DataSource rebuilds the rows through OnDataSourceChanged, which reuses or
' recreates children via CreateControls and binds each with AddBinding; becoming visible does the
' same through UpdateControls. A timer re-reads the DataSource binding, started on the first list
' source and later only while an IDetailData item reports IsLoading. The ActOn methods turn row
' clicks into edit, mail, browse and dial actions, with GetIds resolving related IDs from the main
' form's current item.
Imports WellaBex.CommonData
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports WellaBex.BusinessLayer

''' <summary>
''' A derived class must override GetDetailDescriptors, because the base version throws and every
''' rebuild calls it.
''' </summary>
Public Class FieldListViewControl
    Inherits SafeUserControl

    Private mDataSource As Object
    ''' <summary>
    ''' Makes the first list source always start the timer, whatever its items report.
    ''' </summary>
    Private firstLoad As Boolean = True
    ''' <summary>
    ''' Child count seen at the previous DataSource assignment, before that assignment's rebuild
    ''' ran.
    ''' </summary>
    Private lastControlCount As Integer = 0
    ''' <summary>
    ''' Checked once per process by looking for the Mono.Runtime type.
    ''' </summary>
    Private Shared ReadOnly onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    ''' <summary>
    ''' Set only inside the posted callback, so its own assignment skips the Mono deferral and runs
    ''' the normal path.
    ''' </summary>
    Private takingPushedValue As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Decided only by UIUtils.IsDevStudio; when True, CreateControls and OnDataSourceChanged do
    ''' nothing.
    ''' </summary>
    Public ReadOnly Property DesignMode() As Boolean
        Get
            If UIUtils.IsDevStudio Then
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Any ID the current item and caches cannot supply stays Guid.Empty.
    ''' </summary>
    Private Structure AllIds
        Public LeadID As Guid
        Public AccountID As Guid
        Public ContactID As Guid
    End Structure
    ''' <summary>
    ''' Falls back to editing the lead when no contact resolves. Drop-down columns are refreshed
    ''' only when the edit call returns True.
    ''' </summary>
    Public Sub ActOnContact()
        Dim ids As AllIds = GetIds(False, True)

        If ids.ContactID <> Guid.Empty Then
            If WellaBexApp.EditContact(ids.ContactID) Then
                WellaBexApp.MainForm.CurrentContentView.UpdateDropDownColumns(True)
            End If
        Else
            If WellaBexApp.EditLead(ids.LeadID) Then
                WellaBexApp.MainForm.CurrentContentView.UpdateDropDownColumns(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads whichever of the account, contact and lead interfaces the current item implements,
    ''' then fills gaps from the active caches. For example, an item with only a lead ID, called
    ''' with (True, False), takes the lead's contact and then that contact's account. If the main
    ''' form, view or item is Nothing, all three IDs come back empty.
    ''' </summary>
    Private Function GetIds(ByVal resolveAccount As Boolean, ByVal resolveContact As Boolean) As AllIds
        Dim result As AllIds = Nothing
        'sets result.AccountID,  result.LeadID, result.ContactID
        Dim mainFrm As MainForm = WellaBexApp.MainForm
        If Not mainFrm Is Nothing Then
            Dim current As ContentViewControl = mainFrm.CurrentContentView
            If Not current Is Nothing Then
                Dim curItem As Object = current.CurrentItem
                If Not curItem Is Nothing Then
                    Dim accountRef As IAccountRefObject = TryCast(curItem, IAccountRefObject)
                    If Not accountRef Is Nothing Then
                        result.AccountID = accountRef.AccountId
                    End If
                    Dim contactRef As IContactRefObject = TryCast(curItem, IContactRefObject)
                    If Not contactRef Is Nothing Then
                        result.ContactID = contactRef.ContactId
                    End If
                    Dim leadObject As ILeadSubObject = TryCast(curItem, ILeadSubObject)
                    If Not leadObject Is Nothing Then
                        result.LeadID = leadObject.LeadID
                    End If
                    ' When the account is wanted and missing, the lead's contact replaces any
                    ' contact ID already read from the item.
                    If (result.AccountID = Guid.Empty AndAlso resolveAccount) OrElse (result.ContactID = Guid.Empty AndAlso resolveContact) Then
                        If result.LeadID <> Guid.Empty Then
                            Dim leadObj As Lead = GlobalCache.Instance.FetchActiveLead(result.LeadID)
                            If Not leadObj Is Nothing AndAlso leadObj.ContactID <> Guid.Empty Then
                                result.ContactID = leadObj.ContactID
                            End If
                        End If
                    End If
                    ' The account is looked up through the contact only after the lead step, so a
                    ' contact found via the lead can still yield an account.
                    If result.AccountID = Guid.Empty Then
                        If resolveAccount AndAlso result.ContactID <> Guid.Empty Then
                            Dim contactObj As Contact = GlobalCache.Instance.FetchActiveContact(result.ContactID, False)
                            If Not contactObj Is Nothing Then
                                result.AccountID = contactObj.AccountId
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' Exit Sub keeps the lead fallback from running after an account has been edited, whether or
    ''' not that edit returned True.
    ''' </summary>
    Public Sub ActOnAccount()
        Dim ids As AllIds = GetIds(True, False)

        If ids.AccountID <> Guid.Empty Then
            If WellaBexApp.EditAccount(ids.AccountID) Then
                WellaBexApp.MainForm.CurrentContentView.UpdateDropDownColumns(True)
            End If
            Exit Sub

        End If
        If WellaBexApp.EditLead(ids.LeadID) Then
            WellaBexApp.MainForm.CurrentContentView.UpdateDropDownColumns(True)
        End If
    End Sub
    Public Sub ActOnEmail(ByVal fieldView As FieldViewControl, ByVal sid As String)
        Dim fieldValue As String = fieldView.Value
        If Not String.IsNullOrEmpty(fieldValue) Then
            Dim ctrl As Control
            Dim dataSource As Object
            ' Inside a DetailControl the mail uses the detail's data source and anchors on that
            ' control; standalone, this control's own source and itself are used.
            If TypeOf Me.Parent Is DetailControl Then
                ctrl = Me.Parent
                dataSource = CType(ctrl, DetailControl).DataSource
            Else
                dataSource = Me.DataSource
                ctrl = Me
            End If
            ActionHelper.MailTo(fieldValue, sid, dataSource, ctrl)
        End If
    End Sub

    Public Sub ActOnWebsite(ByVal fieldView As FieldViewControl)
        Dim url As String = fieldView.Value
        If Not String.IsNullOrEmpty(url) Then
            ActionHelper.GotoUrl(url, Me.ParentForm)
        End If
    End Sub

    ''' <summary>
    ''' The display name comes from a "Contact" property on the current item when it has one;
    ''' otherwise the number itself is passed as the name.
    ''' </summary>
    Public Sub ActOnPhone(ByVal fieldView As FieldViewControl)
        Dim number As String = fieldView.Value
        If Not String.IsNullOrEmpty(number) Then
            Dim contact As Object = WellaBexApp.MainForm.CurrentContentView.CurrentItem
            Dim contactName As String = Nothing
            Try
                ' Any reflection failure, such as the item having no such property, is swallowed
                ' and leaves contactName Nothing.
                contactName = contact.GetType().InvokeMember("Contact", Reflection.BindingFlags.GetProperty, Type.DefaultBinder, contact, Nothing)
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(contactName) Then
                contactName = number
            End If
            ActionHelper.DialTo(contactName, number, "")
        End If
    End Sub
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As Object
        Get
            Return mDataSource
        End Get
        Set(ByVal value As Object)
            ' The rebuild below binds the fields to the same list as this property's own binding. Mono walks that
            ' list's bindings with an enumerator while it pushes them (after a saved record's reset), so there the
            ' pushed value is taken once the walk is over; .NET walks them by index and takes it at once.
            If onMono AndAlso Not takingPushedValue AndAlso IsHandleCreated AndAlso DataBindings("DataSource") IsNot Nothing Then
                BeginInvoke(New Action(Sub()
                                           takingPushedValue = True
                                           Try
                                               Me.DataSource = value
                                           Finally
                                               takingPushedValue = False
                                           End Try
                                       End Sub))
                Return
            End If
            Using instrumentation As WellaBex.Services.IInstrumentation = GCF.LogService.GetInstrumentation("FieldListViewControl_DataSource")
                ' Identity check, so a timer tick that re-reads the same object does nothing; a
                ' new object stops the timer before it is reconsidered below.
                If mDataSource IsNot value Then
                    Timer1.Stop()
                    mDataSource = value
                    If mDataSource Is Nothing Or mDataSource Is DBNull.Value Then
                        Me.Visible = False 'must hide for to prevent errors while bindings is broken when type of property edited in CDF tab
                    Else
                        ' Sources that are not IEnumerable leave the timer stopped after the Stop
                        ' above.
                        If TypeOf mDataSource Is IEnumerable Then
                            If firstLoad Then
                                Timer1.Enabled = True
                                firstLoad = False
                            Else
                                ' Keeps polling only while at least one item is IDetailData with
                                ' IsLoading set; non-detail items are ignored.
                                Timer1.Enabled = (CType(mDataSource, IEnumerable)).OfType(Of Object).Any(Function(x) TypeOf x Is IDetailData AndAlso DirectCast(x, IDetailData).IsLoading)
                            End If
                        End If
                        Dim newControlCount As Integer = Me.Controls.Count
                        Dim loopCount As Integer
                        ' Example: the last assignment saw 4 children and now there are 6, so the
                        ' rebuild runs twice and 6 is stored; a following assignment that still
                        ' sees 6 runs it once.
                        If lastControlCount = newControlCount Then
                            loopCount = 1
                        Else
                            loopCount = 2
                            lastControlCount = newControlCount
                        End If
                        For i As Integer = 1 To loopCount
                            ' Repainting is suspended around each pass so the intermediate
                            ' rebinding is not drawn.
                            Using UIUtils.DisableRepaint(Me, False, True, True)
                                OnDataSourceChanged()
                            End Using
                        Next
                        ' If the control was hidden, this raises OnVisibleChanged, which runs
                        ' UpdateControls once more.
                        Me.Visible = True
                    End If
                End If
            End Using
        End Set
    End Property
    ''' <summary>
    ''' Always clears old bindings first, so a control never holds two bindings for Value. A Nothing
    ''' source leaves the control disabled and empty.
    ''' </summary>
    Protected Sub AddBinding(ByVal control As Control, ByVal propertyName As String, ByVal dataSourceObj As Object, ByVal dataMember As String)
        control.DataBindings.Clear()
        If IsNothing(dataSourceObj) Then
            control.Enabled = False
        Else
            Try
                ' LINQ table sources get no binding but the control is still enabled.
                If Not BizUtils.IsLinqTable(dataSourceObj) Then

                    ' A one-way, read-only display from the start: Mono keeps a binding whose Add failed on the control's
                    ' Validating, and closing the window validates every control. ReadValue fills the value at once.
                    Dim bind As System.Windows.Forms.Binding = control.DataBindings.Add(propertyName, dataSourceObj, dataMember, False, DataSourceUpdateMode.Never)
                    bind.ReadValue()

                End If
                control.Enabled = True
            Catch ex As Exception
                ' A failed Add or ReadValue leaves the control disabled instead of propagating.
                control.Enabled = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Counts only children whose Visible is set, hidden duplicate or missing rows excluded.
    ''' </summary>
    Private Function GetVisibleControlCount() As Integer
        Dim visibleControls As Integer = 0
        For Each ctrl As Control In Me.Controls
            If ctrl.Visible Then
                visibleControls += 1
            End If
        Next
        Return visibleControls
    End Function
    ''' <summary>
    ''' Rebuilds with repaint suspended: CreateControls either recreates children or just clears
    ''' their bindings, then OnDataSourceChanged binds them again.
    ''' </summary>
    Friend Sub UpdateControls()
        Dim visibleControlsCount As Integer = GetVisibleControlCount()
        Using UIUtils.DisableRepaint(Me, False, True, True)
            CreateControls(GetFilteredDescriptors())
            OnDataSourceChanged()
        End Using
    End Sub
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Nothing is rebuilt while DataSource is Nothing.
        If Visible AndAlso DataSource IsNot Nothing Then
            UpdateControls()
        End If
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Kept so the FormClosed handler below can unhook the rows when the window closes.
        frmParent = Me.FindForm
    End Sub
    Private WithEvents frmParent As Form
    Private Sub UnhookControls()
        ' Casts every child to FieldViewControl, so the collection is expected to hold only those
        ' rows.
        For Each ctrl As FieldViewControl In Me.Controls
            RemoveHandler ctrl.PropertyClicked, AddressOf FieldViewCtrl_PropertyClicked
        Next
    End Sub
    ''' <summary>
    ''' Recreates children only when their count differs from the descriptor count; otherwise the
    ''' existing rows are reused with bindings cleared. New rows start hidden and get TabIndex 0, 1,
    ''' 2 in descriptor order.
    ''' </summary>
    Private Sub CreateControls(ByVal allRows() As IDescriptorInfo)
        If DesignMode Then Exit Sub
        Dim pos As Integer
        If Me.Controls.Count <> allRows.Length Then
            UnhookControls()
            UIUtils.ClearControls(Me.Controls)
            pos = 0
            For Each info As IDescriptorInfo In allRows
                If info.Enabled Then
                    Dim ctrl As New FieldViewControl
                    AddHandler ctrl.PropertyClicked, AddressOf FieldViewCtrl_PropertyClicked
                    ctrl.TabStop = True
                    ctrl.TabIndex = pos
                    ctrl.Visible = False
                    pos += 1
                    Me.Controls.Add(ctrl)
                    ' BringToFront moves the row to index 0 of Controls, so the collection ends up
                    ' in reverse creation order.
                    ctrl.BringToFront()
                End If
            Next
        Else
            For Each ctrl As FieldViewControl In Me.Controls
                ctrl.DataBindings.Clear()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Matches on Tag, which OnDataSourceChanged sets only for standard-field rows, using the field
    ''' name; returns Nothing when no row matches.
    ''' </summary>
    Public Function GetFieldViewControl(ByVal key As String) As FieldViewControl
        For Each obj In Me.Controls
            If TypeOf obj Is FieldViewControl AndAlso CStr(CType(obj, FieldViewControl).Tag) = key Then
                Return obj
            End If
        Next
        Return Nothing
    End Function
    Private Sub OnDataSourceChanged()
        Me.SuspendLayout()
        Try
            If Not DesignMode Then
                ' Exit Sub inside the Try still reaches Finally, so ResumeLayout always balances
                ' SuspendLayout.
                If mDataSource Is Nothing Or mDataSource Is DBNull.Value Then Exit Sub
                Dim allRows() As IDescriptorInfo = GetFilteredDescriptors()
                If Me.Controls.Count <> allRows.Length Then
                    CreateControls(allRows)
                End If
                Dim controlsArr() As FieldViewControl = Me.Controls.Cast(Of FieldViewControl).ToArray()
                ' Walks Controls from the last index down, undoing the reversal from BringToFront,
                ' so the first descriptor lands on the first-created row with TabIndex 0.
                Dim ctrlPos As Integer = controlsArr.Length - 1
                ' Case-insensitive names, so a second descriptor named "Region" after "region" is
                ' hidden instead of shown twice.
                Dim detailDescriptorsCache As New HashSet(Of String)(StringComparer.CurrentCultureIgnoreCase)
                Dim detailDescriptors As IDescriptors = CType(mDataSource, IDescriptors)
                For Each info As IDescriptorInfo In allRows
                    ' Stops once every row is used when there are more descriptors than rows.
                    If ctrlPos < 0 Then Exit For
                    Dim fieldCtrl As FieldViewControl = controlsArr(ctrlPos)
                    Dim fld As StandardField
                    Dim fldNm As String
                    If TypeOf info Is StandardField Then
                        fld = info
                        fldNm = fld.FieldName
                    Else
                        fld = Nothing
                        fldNm = ""
                    End If
                    fieldCtrl.Tag = Nothing
                    If fld Is Nothing Then
                        ' Non-standard descriptors are resolved by field ID against the data
                        ' source, which must implement IDescriptors or the cast above throws into
                        ' the outer handler.
                        Dim fldId As Guid = info.FieldId
                        Dim descriptor As IDescriptorInfo = detailDescriptors.GetItem(fldId)
                        Try
                            If Not descriptor Is Nothing Then
                                fldNm = descriptor.Name
                            End If
                            If descriptor Is Nothing OrElse detailDescriptorsCache.Contains(fldNm) Then
                                fieldCtrl.Visible = False
                                ' Exit Try still falls through to the decrement below, so a hidden
                                ' row consumes its slot.
                                Exit Try
                            Else
                                detailDescriptorsCache.Add(fldNm)
                            End If
                            fieldCtrl.Key = descriptor.Name
                            fieldCtrl.PropertyName = descriptor.Name & ":"
                            fieldCtrl.DetailFieldId = fldId
                            fieldCtrl.DetailFieldType = descriptor.DataType
                            fieldCtrl.DetailFieldFormat = descriptor.DataFormat
                            fieldCtrl.Visible = True
                            ' The binding member depends on the connection mode: FieldValue when
                            ' custom fields are explicit, Data otherwise.
                            If ConnectionManager.CustomFieldsExplicit Then
                                AddBinding(fieldCtrl, "Value", descriptor, "FieldValue")
                            Else
                                AddBinding(fieldCtrl, "Value", descriptor, "Data")
                            End If
                        Catch ex As Exception
                            GCF.LogService.Log(ex, "Unable to create binding")
                        End Try
                    Else
                        If Not detailDescriptorsCache.Contains(fldNm) Then
                            Dim targetDataObject As Object
                            detailDescriptorsCache.Add(fldNm)
                            fieldCtrl.Tag = fldNm
                            fieldCtrl.PropertyName = fld.DisplayName & ":"
                            fieldCtrl.DetailFieldType = fld.Type
                            fieldCtrl.DetailFieldFormat = fld.Format
                            ' Standard fields bind to the parent DetailControl's data source, or
                            ' to its DetailData when the source is an IDetailDataProvider that has
                            ' one; the parent must be a DetailControl for this cast to succeed.
                            targetDataObject = CType(Me.Parent, DetailControl).DataSource
                            Dim detailDataProvider As IDetailDataProvider = TryCast(targetDataObject, IDetailDataProvider)
                            If Not detailDataProvider Is Nothing Then
                                Dim detailData = detailDataProvider.DetailData
                                If detailData IsNot Nothing Then
                                    targetDataObject = detailData
                                End If
                            End If
                            fieldCtrl.Visible = True
                            AddBinding(fieldCtrl, "Value", targetDataObject, fldNm)
                        Else
                            fieldCtrl.Visible = False
                        End If
                    End If
                    ' One row per descriptor, whether it was shown or hidden.
                    ctrlPos -= 1
                Next
            End If
        Catch ex As Exception
            ' Errors during binding are shown through the log service rather than thrown to the
            ' caller.
            GCF.LogService.ShowEx(ex)
        Finally
            Me.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing here; derived classes override it to react to clicks on a row's property label.
    ''' </summary>
    Friend Overridable Sub FieldViewCtrl_PropertyClicked(ByVal sender As Object, ByVal e As EventArgs)


    End Sub

    Protected Overridable Function GetDetailDescriptors() As IDescriptorInfo()
        Throw New NotImplementedException
    End Function
    Dim _filteredDescriptors() As IDescriptorInfo
    Dim _filteredDescriptorSource() As IDescriptorInfo
    ''' <summary>
    ''' Filtering is cached by array identity, so it reruns only when GetDetailDescriptors returns a
    ''' different array. Example: 5 descriptors with 2 enabled give 2 rows; with none enabled all 5
    ''' are returned.
    ''' </summary>
    Private Function GetFilteredDescriptors() As IDescriptorInfo()
        Dim descriptors() As IDescriptorInfo = GetDetailDescriptors()
        If descriptors IsNot _filteredDescriptorSource Then
            _filteredDescriptors = descriptors.Where(Function(x) x.Enabled).ToArray()
            ' With no descriptor enabled, the full array is returned, yet CreateControls adds rows
            ' only for enabled ones.
            If _filteredDescriptors.Length() = 0 Then
                _filteredDescriptors = descriptors
            End If
            _filteredDescriptorSource = descriptors
        End If
        Return _filteredDescriptors
    End Function

    ''' <summary>
    ''' Pulls the bound value into DataSource again; the setter acts only if the bound object has
    ''' changed.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim b As Binding = Me.DataBindings("DataSource")
        If Not b Is Nothing Then
            b.ReadValue()
        End If
    End Sub
    ''' <summary>
    ''' Detaches PropertyClicked handlers from every row when the owning form closes.
    ''' </summary>
    Private Sub frmParent_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles frmParent.FormClosed
        UnhookControls()
    End Sub


End Class
