' Command handlers for a contacts grid: commandManager_CommandClick routes each command key to a
' routine that acts on the selected rows. Most routines first pass the selection through
' RefetchContacts, which reloads each contact from GlobalCache and drops any that come back
' Nothing. Routines that create activities, tasks or meetings then refresh the main form's current
' folder and activities tab. The class also sets the captions of the Types1 and Types2 columns and
' sorts Guid-array columns with a shared comparer.
Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjectsDAL
Imports WellaBex.Integration
Imports WellaBex.WinControls.DevExpress
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Printing
Imports WellaBex.Integration.Outlook.OutlookIntegration
Imports WellaBex.CommonData
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.WinControls.Skins.Utils

Partial Public Class ContactsDevXGridView
  Inherits GridDevXViewBase

#Region "Helpers"


  Private ReadOnly _extraFieldExporter As New ContactsExtraFieldExporter


#End Region

  Public Sub New()
    InitializeComponent()
    ' Column settings are left out when the grid layout is stored and restored.
    GridView.OptionsLayout.Columns.StoreLayout = False
    cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.[True]
  End Sub

#Region "Activities"
  ''' <summary>
  ''' Adds pure tasks to each selected contact.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub LogActivity()
    ' The query from RefetchContacts is lazy, so it is turned into an array once; the first
    ' element, the count and the save loop then all use the same refetched objects.
    Dim selectedContactArray = RefetchContacts().ToArray()
    Dim singleContact = selectedContactArray.FirstOrDefault()
    If singleContact Is Nothing Then
      WellaBexApp.Show(ParentForm, "No selected contacts. Please select 1 or more contacts for this operation.", WellaBexApp.MessageCaption,
                   MessageBoxButtons.OK, MessageBoxIcon.Information)
      Return
    End If

    Using dialog As New LogActivityDataForm
      dialog.DisableContactCombo()
      ' One activity, created under the first contact, feeds the dialog. It is bound to a contact
      ' only when one contact is selected; with several, it acts as a template that
      ' dialog.UpdateActivity copies to each save.
      Dim act = singleContact.GetActivities.AddNew()
      act.CompletedDate = DateTime.Now
      If selectedContactArray.Count = 1 Then
        dialog.Text = "Log Activity"
        act.ContactId = singleContact.ContactId

      Else
        dialog.Text = "Group Log Activity"
      End If
      dialog.ActivityObject = act
      ' With 3 contacts selected, OK saves act for contact 0 and a new activity each for contacts
      ' 1 and 2. Cancel deletes the unsaved act.
      If dialog.ShowDialog(ParentForm) = DialogResult.OK Then
        Dim contacts = selectedContactArray

        ' The Finally resets IsInitializing even if a save throws, so the flag is only set while
        ' the loop runs.
        IsInitializing = True
        Try
          ' All saves run while one database connection is held open.
          Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
            For i = 0 To contacts.Length - 1
              Dim ct = GlobalCache.Instance.Refetch(contacts(i), False)
              Dim t As Activity
              If i = 0 Then
                t = act
              Else
                t = ct.GetActivities().AddNew()
              End If

              dialog.UpdateActivity(t)
              t.ContactId = ct.ContactId
              t.SaveObject()
            Next
          End Using
        Finally
          IsInitializing = False
        End Try

        WellaBexApp.MainForm.UpdateCurrentFolder(True)

        WellaBexApp.MainForm.UpdateActivitiesTab()
      Else
        act.Delete()
      End If
    End Using

  End Sub

  Public Sub NewActivity()
    ' Keyed by ContactId, so each task returned by the dialog can be matched back to its contact.
    Dim contacts As Dictionary(Of Guid, Contact) = RefetchContacts().ToDictionary(Function(c) c.ContactId)

    If contacts.Count = 0 Then
      WellaBexApp.Show(ParentForm, "No selected contacts. Please select 1 or more contacts for this operation.", WellaBexApp.MessageCaption,
                         MessageBoxButtons.OK, MessageBoxIcon.Information)
      Return
    End If
    Dim tasks = TaskAppointmentsForm.CreateNewTasks(ParentForm, False, contacts.Keys.ToArray(), Nothing, Nothing, Nothing)
    If tasks IsNot Nothing AndAlso tasks.Any() Then

      For Each task In tasks
        ' A task whose ContactId is not in the selection is still saved, but it is not added to
        ' any contact's task list.
        If contacts.ContainsKey(task.ContactId) Then
          contacts(task.ContactId).GetTasks.Add(task)
        End If
        WellaBexApp.SaveUIObject(task)
      Next

      WellaBexApp.MainForm.UpdateCurrentFolder(True)

      WellaBexApp.MainForm.UpdateActivitiesTab()
    End If
  End Sub


  ''' <summary>
  ''' Refetches contacts and returns contact objects for reloaded ("most fresh") collection objects.
  ''' </summary>
  Private Function RefetchContacts() As IEnumerable(Of Contact)
    ' Reloads each selected contact without forcing a reload. Contacts the cache cannot return are
    ' dropped, so the result can be shorter than the selection.
    Return SelectedContacts().Select(Function(x) GlobalCache.Instance.Refetch(x, False)).Where(Function(x) x IsNot Nothing)
  End Function


  Private Function SelectedContacts() As IEnumerable(Of Contact)
    ' Non-contact items in the selection are ignored.
    Return SelectedItems.OfType(Of Contact)
  End Function

  Private Function SelectedContact() As Contact
    ' Gives the focused item as a Contact, or Nothing when it is not one.
    Dim o = CurrentItem
    Return TryCast(o, Contact)
  End Function

  Public Sub NewMeeting()
    Dim param = New CreateMeetingContext
    ' Every refetched selected contact becomes a reference of the new meeting. There is no
    ' empty-selection check here.
    param.Reference = RefetchContacts.ToArray()

    WellaBexApp.RootFolder.MeetingsFolder.AddNew(ParentForm, param)
    UpdateDropDownColumns(True)
    WellaBexApp.MainForm.UpdateCurrentFolder(True)
    WellaBexApp.MainForm.UpdateActivitiesTab()
  End Sub
#End Region

  Private Sub MailMerge()
    Dim contacts As New List(Of IContactInfo)(RefetchContacts().Cast(Of IContactInfo)())
    If contacts.Count < 1 Then
      Return
    End If
    MailMergeDialog.ActOn(Nothing, contacts, GetDetailFieldsList(), Me)
  End Sub

  Private Sub EmailContacts()
    Dim massMail = WellaBex.BusinessLayer.SmtpMailInfo.Load().UseMassEmailCount
    'There is an assumption that the user wants to use mass emailing wizard rather than composing an individual email 
    'only if there are more than one contact selected
    Dim targets = RefetchContacts().Where(Function(c) c IsNot Nothing AndAlso Not String.IsNullOrEmpty(c.Email)).ToList()
    ' The expression equals the condition itself. With UseMassEmailCount 5, 3 targets give an
    ' individual email and 5 or more use mass mailing. With 0 or 1, any 2 or more targets use mass
    ' mailing. A single target never does.
    Dim shouldUseMassEmailing = CBool(If(targets.Count > 1 AndAlso (massMail <= 1 OrElse targets.Count >= massMail), 1, 0))
    If (shouldUseMassEmailing) Then
      ' Opted-out contacts are removed only for mass mailing; an individual email still reaches
      ' them.
      targets.RemoveAll(Function(c) c.OptOutFromMassMail)
    End If

    Dim contacts As New List(Of IContactInfo)(targets.Cast(Of IContactInfo)())

    ' Also shown when every target was removed because it lacked an email address or had opted
    ' out.
    If contacts.Count < 1 Then
      WellaBexApp.Show("No contacts are selected or none of the contacts have email address", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Return
    End If

    Dim ctrl As IEmailContactsController = GCF.ServiceMap.CreateService(Of IEmailContactsController)()
    ' The Finally disposes the controller even when Init or DoShowAndSend throws.
    Try
      ctrl.Init(contacts)
      ctrl.DoShowAndSend(Me)
    Finally

      If ctrl IsNot Nothing Then ctrl.Dispose()
    End Try

  End Sub


  Private Sub PrintLabels()
    Dim contacts As New List(Of IContactInfo)(RefetchContacts().Cast(Of IContactInfo)())
    ' An empty selection opens no dialog and shows no message.
    If contacts.Any Then
      PrintLabelsDialog.ActOn(contacts, Me)
    End If
  End Sub

#Region "Telephony"

#End Region

  Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
    Try
      ' Keys without a Case are ignored. Any exception from a handler is reported through
      ' LogService.ShowEx and goes no further.
      Select Case e.Command.Key


        Case cmdLogActivity.Key
          LogActivity()
        Case cmdMailMerge.Key
          MailMerge()
        Case cmdEmail.Key
          WellaBexApp.MainForm.Refresh()
          EmailContacts()
        Case cmdPrintLabels.Key
          PrintLabels()
        Case cmdNewActivity.Key
          NewActivity()
        Case cmdNewMeeting.Key
          NewMeeting()
        Case cmdExcelExport1.Key
          ' The export table is disposed as soon as the export returns.
          Using table = GetXlsExportTable("Contacts", -1)
            ActionHelper.ExportToXls(table, ParentForm)
          End Using
        Case cmdShowOnMap.Key
          ListHelper.ShowOnWeb()
        Case cmdDuplicate.Key
          Dim ids = ListHelper.DuplicateWithUi()
          ' The contacts folder is invalidated and the new ids are added to views only when
          ' duplication produced some.
          If ids.Any Then
            WellaBexApp.RootFolder.ContactsFolder.Invalidate(True)
            WellaBexApp.RootFolder.UpdateViewsCascade(ids, BusinessObjectType.Contact, ObjectUpdateMode.AddToView)
          End If

        Case Else
      End Select


    Catch ex As Exception
      GCF.LogService.ShowEx(ex)
    End Try

  End Sub


#Region "Refetch"

  ''' <summary>
  ''' For a Contact, clears its cached sub-collections and rebinds the grid. It returns True for any
  ''' object, including ones that are not contacts.
  ''' </summary>
  Public Overrides Function Refetch(targetObject As Object) As Boolean
    Dim c = TryCast(targetObject, Contact)
    If c IsNot Nothing Then
      c.InvalidateSubCollections()
      ApplyDataSource(False)
    End If

    Return True
  End Function

#End Region

#Region "Types filter"
  ''' <summary>
  ''' Shared by OnGridCustomColumnSort for Guid-array columns.
  ''' </summary>
  Private fmtGuidComparer As New FormattableGuids.Comparer
  Protected Overrides Sub UpdateTypesColumnName()
    ' Each caption is set in its own Try, so a failure on Types1 still lets Types2 be updated.
    ' Errors are ignored, and a missing column is skipped.
    Try
      Dim col = GridView.Columns("Types1")
      If col IsNot Nothing Then
        col.Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType1FieldId)
      End If
    Catch
    End Try
    Try
      Dim col2 = GridView.Columns("Types2")
      If col2 IsNot Nothing Then
        col2.Caption = UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ContactType2FieldId)
      End If
    Catch
    End Try


  End Sub

  Protected Overrides Function WrapNewDataSource(obj As IEnumerable(Of Object)) As Object
    ' Binds the sequence as it is, without wrapping it.
    Return obj
  End Function


#End Region
  Public Overrides ReadOnly Property ObjectType() As ObjectType
    Get
      Return WellaBex.BusinessLayer.ObjectType.Contact
    End Get
  End Property


  Protected Overrides Sub OnGridCustomColumnSort(e As DevExpress.XtraGrid.Views.Base.CustomColumnSortEventArgs)
    Dim field = GetFieldInfo(e.Column)
    ' Only Guid-list columns (shown as FormattableGuids) get the GUID comparer; other columns keep the grid's sort.
    If field.FieldType = DAL.DatabaseFieldTypes.GuidArray Then
      e.Result = fmtGuidComparer.Compare(e.Value1, e.Value2)
    End If
  End Sub

  Private Function ListHelper() As ContactsGridViewActionHelper
    ' A new helper bound to this control is made on each call, so no helper state carries over
    ' between commands.
    Dim helper As New ContactsGridViewActionHelper
    helper.Control = Me
    Return helper
  End Function

#Region "Extra fields export"

#End Region

End Class
