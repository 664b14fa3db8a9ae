' Supplies the extra columns for exporting task and activity rows, and resolves a task or activity
' id to the contact and lead behind it. ExtraFields declares the column keys.
' ConvertExtraFieldInner first tries the contact-derived columns in GetContactTaskField and only
' then the task- or activity-specific columns. Resolve looks an id up among active tasks, then
' activities, and returns a TaskWrapper. TaskWrapper.GetContactCustomField reads a custom field
' from that contact, or from the lead when there is no usable contact.
Option Strict On
Option Explicit On

Imports System.Linq
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.WinControls.Integration

Friend Class TaskExtraFieldExporter
    Inherits ExtraFieldExporterBase

    ''' <summary>
    ''' Only keys(0) is read, as a Guid or as a string that parses to one. Null, empty, unparsable
    ''' or Guid.Empty input gives Nothing.
    ''' </summary>
    Public Function Resolve(keys() As Object) As Object
        If keys Is Nothing Then Return Nothing
        If keys.Length < 1 Then Return Nothing

        ' Get ID from Object
        Dim taskId As Guid
        If TypeOf keys(0) Is Guid Then
            taskId = CType(keys(0), Guid)
        ElseIf Not Guid.TryParse(CStr(keys(0)), taskId) Then
            taskId = Guid.Empty
        End If

        If taskId = Guid.Empty Then Return Nothing

        ' Try to load Task
        Dim task As Task = GlobalCache.Instance.FetchActiveTask(taskId, False)
        ' A task wins over an activity with the same id, and its LeadID is copied as is.
        If task IsNot Nothing Then Return New TaskWrapper() With {.ContactId = task.ContactId, .LeadId = task.LeadID}

        ' Try to load Activity
        Dim activity As Activity = GlobalCache.Instance.FetchActiveActivity(taskId, False)
        If activity IsNot Nothing Then
            Dim wrapper As New TaskWrapper() With {.ContactId = activity.ContactId}
            ' An activity yields a lead only when its source object is a lead. Otherwise LeadId
            ' stays Guid.Empty, which GetContactCustomField treats as having no lead.
            If CType(activity.SourceObjectTypeID, Guid) = ObjectTypeID.LeadID Then wrapper.LeadId = activity.SourceObjectID
            Return wrapper
        End If

        Return Nothing
    End Function


    Public Overrides Function ExtraFields() As System.Collections.Generic.IEnumerable(Of GridColumnData)
        ' Both spellings of the completed and end date keys are listed because
        ' ConvertExtraFieldInner matches either. Union appends "EndDate" as a hidden column.
        Return GridColumnData.Create(New String() {"First Name", "Last Name", "Address", "Address2", "City", "State", "Zip", "Email", "Phone", "Fax", "Mobile", "Salutation", "Title", "Contact ID", "ID", "AssignedTo", "Completed Date", "Notes", "ActivityType", "Regarding", "CompletedDate", "End Date"}).Union({New GridColumnData("EndDate") With {.Hidden = True}})
    End Function

    Protected Overrides Function ConvertExtraFieldInner(ByVal o As Object, ByVal field As IGridColumnAdapter, ByVal exportInfo As ReportExportInfo) As Object
        ' Contact columns, "ID" and "Contact ID" return a non-Nothing value here whenever the
        ' object carries contact data, so they never reach the Select below.
        Dim output As Object = GetContactTaskField(o, field)
        If output IsNot Nothing Then Return output

        Dim task As Task = TryCast(o, Task)
        Dim activity As Activity = TryCast(o, Activity)
        Dim colKey As String = field.Key
        Select Case colKey
            ' Tasks use their end date. Activities have only a completed date, so that date stands
            ' in for the end date.
            Case "End Date", "EndDate"
                If task IsNot Nothing Then Return task.EndDateNull
                If activity IsNot Nothing Then Return activity.CompletedDate

            Case "Regarding"
                If task IsNot Nothing Then Return task.Subject
                If activity IsNot Nothing Then Return activity.Description
                ' Text columns return an empty string for other object types, but the date columns
                ' fall through to Nothing.
                Return ""

            Case "ActivityType"
                If task IsNot Nothing Then Return task.ActivityTypeName
                If activity IsNot Nothing Then Return activity.ActivityTypeName
                Return ""

            Case "Note"
                If task IsNot Nothing Then Return task.NoteText
                If activity IsNot Nothing Then Return activity.Notes
                Return ""

            Case "AssignedTo"
                If task IsNot Nothing Then Return task.AssignedTo
                If activity IsNot Nothing Then Return activity.OwnerName
                Return ""

            Case "Completed Date", "CompletedDate"
                If task IsNot Nothing Then Return task.CompletedDateNull
                If activity IsNot Nothing Then Return activity.CompletedDate

        End Select
        ' Reached for unmatched keys and for date columns on objects that are neither a task nor
        ' an activity.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing to tell the caller to keep looking. That happens when the object has no
    ''' contact data or the key is not a contact column.
    ''' </summary>
    Private Shared Function GetContactTaskField(ByVal o As Object, ByVal col As IGridColumnAdapter) As Object
        Dim ho As IHasContactData = TryCast(o, IHasContactData)
        If ho Is Nothing Then Return Nothing

        Dim fieldName As String = col.Key
        ' Full contact data is fetched before the key is checked, so the fetch runs for every
        ' column of such an object.
        Dim cd As IContactData = ho.GetContactData(ContactDataMode.Full)

        Select Case fieldName
            Case "First Name"
                ' An empty string, not Nothing, is returned when the contact data is missing, so
                ' the caller still stops here and the cell is blank.
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.ContactName.FirstName)

            Case "Last Name"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.ContactName.LastName)

            Case "Address"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.DefaultAddress.Address1)

            Case "Address2"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.DefaultAddress.Address2)

            Case "City"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.DefaultAddress.City)

            Case "State"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.DefaultAddress.State)

            Case "Zip"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.DefaultAddress.Zip)

            Case "Email"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.Email)

            Case "Phone"
                If cd Is Nothing Then Return ""
                ' Phone and extension are joined with a space and trimmed. "555-1234" with an
                ' empty extension gives "555-1234", and two empty parts give "".
                Return String.Format("{0} {1}", cd.Phone, cd.PhoneExt).Trim

            Case "Fax"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.Fax)

            Case "Mobile"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.Mobile)

            Case "Salutation"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.Salutation)

            Case "Title"
                If cd Is Nothing Then Return ""
                Return BizUtils.Nz(cd.Title)

            Case "ID"
                Dim idObj As IHasId = TryCast(o, IHasId)
                ' Objects without an id export Guid.Empty rather than a blank.
                If idObj Is Nothing Then Return Guid.Empty Else Return idObj.Id

            Case "Contact ID"
                Dim contactRef As IContactRefObject = TryCast(o, IContactRefObject)
                If contactRef Is Nothing Then Return Guid.Empty Else Return contactRef.ContactId

        End Select

        Return Nothing
    End Function


    ''' <summary>
    ''' Carries the contact and lead ids found by Resolve, for custom-field lookups.
    ''' </summary>
    Public Class TaskWrapper 'Contains ContactId and LeadId

        Public ContactId As Guid
        Public LeadId As Guid

        Public Function GetContactCustomField(name As String) As Object
            Dim fieldId As Guid
            ' The name may be a field id or a field name. A non-Guid name leaves fieldId empty, so
            ' only the name match can succeed.
            If Not Guid.TryParse(name, fieldId) Then fieldId = Guid.Empty

            If ContactId <> Guid.Empty Then
                Dim contact As Contact = GlobalCache.Instance.FetchActiveContact(ContactId, False)
                If contact IsNot Nothing Then
                    ' The contact is synced before DetailDatas is read.
                    contact.EnsureLoadInSync()
                    ' A match on field id is tried first, then a case-insensitive match on field
                    ' name.
                    Dim detailData As ContactDetailData = (From x In contact.DetailDatas Where fieldId <> Guid.Empty AndAlso x.DetailFieldId = fieldId).FirstOrDefault
                    If detailData Is Nothing Then detailData = (From x In contact.DetailDatas Where String.Equals(x.FieldName, name, StringComparison.OrdinalIgnoreCase)).FirstOrDefault
                    If detailData IsNot Nothing Then Return detailData.Data
                    ' Once the contact is found, the lead is never consulted, even when the field
                    ' is missing.
                    Return Nothing
                End If
            End If

            ' The lead is used only when there is no contact id or the contact is not among the
            ' active contacts.
            If LeadId <> Guid.Empty Then
                Dim lead As Lead = GlobalCache.Instance.FetchActiveLead(LeadId, False)
                If lead IsNot Nothing Then
                    Dim detailData As ObjectDetailData = (From x In lead.DetailDatas Where fieldId <> Guid.Empty AndAlso x.DetailDataFieldId = fieldId).FirstOrDefault
                    If detailData Is Nothing Then detailData = (From x In lead.DetailDatas Where String.Equals(x.FieldName, name, StringComparison.OrdinalIgnoreCase)).FirstOrDefault
                    If detailData IsNot Nothing Then Return detailData.Data
                End If
            End If

            ' Nothing when neither source has the field.
            Return Nothing
        End Function

    End Class
End Class
