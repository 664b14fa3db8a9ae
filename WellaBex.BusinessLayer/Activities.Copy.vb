' Holds a collection of Activity items. It offers reporting queries that return counts or
' DataTables, plus a shared placeholder list and factory methods. The factories load from a
' reader, from all rows, or from a date range. Full loads pass through FetchAll, which picks an
' unrestricted or a contact-restricted query from the current user's contact list, then hand the
' reader to Fetch. Update persists pending deletions, inserts and edits for a parent Contact or
' Lead. Both Fetch and Update bracket their work with StartFetch and EndFetch.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data
Imports Csla
<Serializable()> Partial Public Class Activities
    Inherits CslaBusinessCollectionBase(Of Activities, Activity)


#Region " Reporting "

    Public Shared Function CountAllActivities(ByVal date_start As DateTime, ByVal date_end As DateTime) As Integer
        Return TActivities.CountAllActivities(date_start, date_end)
    End Function

    Public Shared Function GetAllActivities(ByVal queryParameters As Reporting.IReportingParameters, ByVal includeNotes As Boolean) As DataTable
        ' The four multi-type column keys come from each snapshot helper's TransformFieldName
        ' rather than literal strings. They are passed, with both custom field lists, into the
        ' activity query.
        Dim accountTypesKey As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim accountProductsKey As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
        Dim contactTypesKey As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim contactProductsKey As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

        Dim contactsFields As Collections.Generic.List(Of CommonData.IField) = ContactsSnapshotHelper.GetCustomFields(False)
        Dim accountsFields As Collections.Generic.List(Of CommonData.IField) = AccountsSnapshotHelper.GetCustomFields(False)

        Return TActivities.SelectAllActivities(contactsFields, accountsFields, queryParameters, accountTypesKey, accountProductsKey, contactTypesKey, contactProductsKey, includeNotes)
    End Function


    ''' <summary>
    ''' Builds the table by reflection over Task's public properties rather than from a query
    ''' result, so the columns follow whatever Task exposes.
    ''' </summary>
    Public Shared Function GetAllActivitiesCompleted(ByVal restrictUsers() As Guid, ByVal queryParameters As Reporting.IReportingParameters) As DataTable
        Dim tasksCriteria As New TaskSearchCriteria
        tasksCriteria.UserIds = restrictUsers
        tasksCriteria.DateRangeMin = queryParameters.DateMin
        tasksCriteria.DateRangeMax = queryParameters.DateMax
        tasksCriteria.ViewName = "Completed Activities"
        ' Sample mode caps the task search itself at ten records; the row loop below caps the
        ' table again.
        If queryParameters.Sample = True Then
            tasksCriteria.TopRecords = 10
        End If

        Dim tasks As Tasks
        tasks = Tasks.GetTasks(tasksCriteria, True, , True)


        Dim dt As New DataTable("CompletedActivities")
        Dim matchDictionary As New Dictionary(Of DataColumn, System.Reflection.PropertyInfo)

        For Each pinfo As System.Reflection.PropertyInfo In GetType(Task).GetProperties
            ' HasField returns a nullable Boolean, and Nothing is treated as include. Only an
            ' explicit False drops a property from the table.
            If queryParameters.HasField(pinfo.Name).GetValueOrDefault(True) Then
                Dim pType As Type = pinfo.PropertyType
                Dim isOK As Boolean = False
                ' DataColumn cannot take a Nullable(Of T) type, so a property such as Date?
                ' becomes a DateTime column. Missing values are then carried as DBNull through
                ' AllowDBNull.
                If pType.IsGenericType AndAlso pType.GetGenericTypeDefinition Is GetType(System.Nullable(Of )) Then
                    pType = pType.GetGenericArguments(0)
                End If
                ' Only String, Guid, DateTime and primitive types get a column. Decimal is not
                ' primitive, so a Decimal property is silently left out, as are object-typed
                ' properties.
                If pType Is GetType(String) OrElse pType Is GetType(Guid) OrElse pType Is GetType(DateTime) OrElse pType.IsPrimitive Then
                    Dim dc As New DataColumn(pinfo.Name, pType)
                    dc.AllowDBNull = True
                    matchDictionary.Add(dc, pinfo)
                    dt.Columns.Add(dc)
                End If
            End If
        Next

        For Each myTask As Task In tasks

            Dim dr As DataRow = dt.NewRow
            For Each matchfield As KeyValuePair(Of DataColumn, System.Reflection.PropertyInfo) In matchDictionary
                ' When a property value is Nothing the cell is left unassigned, so it stays
                ' DBNull.
                Dim propValue As Object = matchfield.Value.GetValue(myTask, Nothing)
                If Not propValue Is Nothing Then
                    dr(matchfield.Key) = propValue
                End If
            Next

            dt.Rows.Add(dr)
            ' In sample mode the loop stops once the table holds ten rows, even if GetTasks
            ' returned more.
            If dt.Rows.Count = 10 AndAlso queryParameters.Sample Then
                Exit For
            End If

        Next
        Return dt
    End Function

    ''' <summary>
    ''' Wraps the two dates into a fresh ReportingParameters and leaves its other settings at their
    ''' defaults.
    ''' </summary>
    Public Shared Function GetAllActivities(ByVal date_start As DateTime, ByVal date_end As DateTime, ByVal includeNotes As Boolean) As DataTable
        Dim params As New Reporting.ReportingParameters
        params.DateMin = date_start
        params.DateMax = date_end
        Return GetAllActivities(params, includeNotes)
    End Function

#End Region


    ''' <summary>
    ''' Lazily builds one shared list holding a single "..loading.." activity. Later calls return
    ''' that same instance.
    ''' </summary>
    Public Shared ReadOnly Property Loading() As Activities
        Get
            If _loading Is Nothing Then
                Dim list As New Generic.List(Of Activity)
                list.Add(New Activity("..loading.."))
                _loading = New Activities(list, False)
            End If
            Return _loading
        End Get
    End Property

#Region " Factory Methods "

    ''' <summary>
    ''' Called when a bound list requests a new row; the new activity is added to this collection
    ''' before it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim notification As Activity = Activity.NewActivity(False)

        Me.Add(notification)
        Return notification
    End Function

    ''' <summary>
    ''' Creates an empty collection that is not marked as a child.
    ''' </summary>
    Friend Shared Function NewActivities() As Activities
        Return New Activities(New Activity() {}, False)
    End Function

    Friend Sub EnsureAttachments()
        For Each item As Activity In Me
            item.EnsureAttachments()
        Next
    End Sub


    Friend Shared Function GetActivities(ByVal dr As SafeDataReader) As Activities
        Return New Activities(dr)
    End Function

    Public Shared Function GetActivities() As Activities
        Return New Activities
    End Function

    Public Shared Function GetActivities(ByVal dtFrom As Date?, ByVal dtTo As Date?) As Activities
        Return New Activities(New ActivitiesCriteria With {.DateFrom = dtFrom, .DateToExclusive = dtTo})
    End Function

    ''' <summary>
    ''' MarkAsChild runs before Fetch, so the collection is already a child while the reader's rows
    ''' are added.
    ''' </summary>
    Private Sub New(ByVal dr As SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub
    Private Sub New()
        FetchAll()
    End Sub

    Private Sub New(ByVal arg As ActivitiesCriteria)
        FetchAll(arg)
    End Sub

#End Region


    ''' <summary>
    ''' Linear search that returns the first activity whose ID matches, or Nothing when none does.
    ''' </summary>
    Public Function GetActivity(ByVal activityId As Guid) As Activity

        For index As Integer = 0 To Me.Count - 1
            If Me(index).ActivityID = activityId Then
                Return Me(index)
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Removes only the first match and does nothing when the ID is absent. Update later deletes
    ''' whatever the base class holds in DeletedList.
    ''' </summary>
    Public Overloads Sub Remove(ByVal activityId As Guid)
        For index As Integer = 0 To Me.Count - 1
            If Me(index).ActivityID = activityId Then
                MyBase.Remove(Me(index))
                Exit For
            End If
        Next
    End Sub

#Region "DataAccess"
    Private Sub Fetch(ByVal dr As SafeDataReader)

        StartFetch()

        Do While dr.Read
            MyBase.Add(Activity.GetActivity(dr))
        Loop

        EndFetch()
    End Sub

    Friend Sub New(ByVal items As System.Collections.Generic.IEnumerable(Of Activity), ByVal isChild As Boolean)
        If isChild = True Then MarkAsChild()
        Import(items, False)
    End Sub

    Private Sub FetchAll(Optional arg As Nullable(Of ActivitiesCriteria) = Nothing)

        ' A Nothing result means no contact restriction applies to the current user.
        Dim userContactIds As HashSet(Of Guid) = DataLayer.DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        If userContactIds Is Nothing Then
            'User Can see all Contacts
            Using dr As New SafeExclusiveDataReader(TActivities.SelectAll(arg))
                Fetch(dr)
            End Using
        Else
            'User Can only see assigned contacts
            Dim showDeleted As Boolean = False
            ' Restricted load limited to the user's contact IDs, with deleted records excluded.
            Using dr As New SafeExclusiveDataReader(TActivities.SelectAllByContacts(arg, userContactIds, Nothing, False, showDeleted))
                Fetch(dr)
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Deletions run first and DeletedList is cleared before inserts and edits. New items are
    ''' inserted against the contact, dirty ones are updated, and clean ones are skipped. The
    ''' Finally block makes EndFetch run even when a save throws.
    ''' </summary>
    Friend Sub Update(ByVal contact As Contact)


        StartFetch()
        Try

        For Each item As Activity In MyBase.DeletedList
            item.DeleteSelf()
        Next
        MyBase.DeletedList.Clear()

        For Each item As Activity In Me
            If item.IsNew Then
                item.Insert(contact)
            ElseIf item.IsDirty Then
                item.Update()
            End If
        Next

        Finally
            EndFetch()
        End Try
    End Sub

    ''' <summary>
    ''' Explicit interface implementation that lets a Contact parent save this collection through
    ''' IUpdateableChild.
    ''' </summary>
    Private Sub IUpdateableChild_Update(contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub

    ''' <summary>
    ''' Same order as the Contact overload, but new items are inserted under the lead's ID with
    ''' ObjectTypeID.LeadID.
    ''' </summary>
    Friend Sub Update(ByVal lead As Lead)


        StartFetch()
        Try

        For Each item As Activity In MyBase.DeletedList
            item.DeleteSelf()
        Next
        MyBase.DeletedList.Clear()

        For Each item As Activity In Me
            If item.IsNew Then
                item.Insert(lead.LeadID, ObjectTypeID.LeadID)
            ElseIf item.IsDirty Then
                item.Update()
            End If
        Next

        Finally
            EndFetch()
        End Try
    End Sub

    ''' <summary>
    ''' Explicit interface implementation that forwards a Lead parent's save to the Lead overload of
    ''' Update.
    ''' </summary>
    Private Sub IUpdateableChild_Update(lead As Lead) Implements IUpdateableChild(Of Lead).Update
        Me.Update(lead)
    End Sub
#End Region
End Class
