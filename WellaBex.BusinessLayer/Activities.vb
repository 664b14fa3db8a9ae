' Keeps a collection of Activity objects for a contact or a lead, and adds shared helpers that
' build reporting tables of activities. The public factories fill the list through FetchAll, which
' uses the current user's contact list. GetActivities with a reader builds a child collection
' instead. A parent saves the list by calling Update through IUpdateableChild: removed activities
' are deleted first, then new ones are inserted and dirty ones updated. One reporting function
' returns a table from TActivities with custom contact and account fields; the other builds a
' table by reflection over Task properties.
Option Strict On
Option Explicit On

Imports Csla
Imports System.Collections.Generic
Imports System.Reflection
Imports WellaBex.DataLayer
Imports WellaBex.DataLayer.Db

<Serializable()> Public Class Activities
    Inherits CslaBusinessCollectionBase(Of Activities, Activity)
    Implements IUpdateableChild(Of Contact), IUpdateableChild(Of Lead)

#Region " static Members "
    Public Shared Function CountAllActivities(ByVal date_start As DateTime, ByVal date_end As DateTime) As Integer
        Return TActivities.CountAllActivities(date_start, date_end)
    End Function
    ''' <summary>
    ''' Passes the custom field lists and the transformed multi-type field names to
    ''' TActivities.SelectAllActivities, which builds the table. There are names for types and
    ''' products, for both accounts and contacts.
    ''' </summary>
    Public Shared Function GetAllActivities(ByVal queryParameters As Reporting.IReportingParameters, includeNotes As Boolean) As DataTable
        Dim types_member As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim products_member As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

        Dim contact_types_member As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim contact_products_member As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

        Return TActivities.SelectAllActivities(ContactsSnapshotHelper.GetCustomFields(False), AccountsSnapshotHelper.GetCustomFields(False), queryParameters, types_member, products_member, contact_types_member, contact_products_member, includeNotes)
    End Function

    ''' <summary>
    ''' Gets tasks from Tasks.GetTasks, filtered by the given user ids and the date range. The table
    ''' gets one column for each public Task property that the parameters allow.
    ''' </summary>
    Public Shared Function GetAllActivitiesCompleted(restrictUsers() As Guid, queryParameters As Reporting.IReportingParameters) As DataTable
        Dim criteria As New TaskSearchCriteria
        criteria.UserIds = restrictUsers
        criteria.DateRangeMin = queryParameters.DateMin
        criteria.DateRangeMax = queryParameters.DateMax
        criteria.ViewName = "Completed Activities"

        ' Sample mode limits the query to 10 tasks, and the row loop below also stops at 10 rows.
        If queryParameters.Sample Then
            criteria.TopRecords = 10
        End If
        Dim tasks As Tasks = Tasks.GetTasks(criteria, True, Nothing, True)

        Dim dtActivities As New DataTable("CompletedActivities")

        Dim propertyDictionary As New Dictionary(Of DataColumn, PropertyInfo)

        Dim field As PropertyInfo
        Dim isArray As Boolean
        For Each field In GetType(Task).GetProperties()
            Dim f As Nullable(Of Boolean) = queryParameters.HasField(field.Name)
            ' HasField returns a nullable result, and Nothing counts as True, so a property the
            ' parameters do not mention still gets a column.
            If f.GetValueOrDefault(True) Then

                Dim fieldType As Type = field.PropertyType
                isArray = False
                ' A Nullable(Of T) property is unwrapped to T, so an Integer? property becomes an
                ' Integer column, because a DataColumn cannot take a Nullable type.
                If fieldType.IsGenericType AndAlso fieldType.GetGenericTypeDefinition Is GetType(Nullable(Of )) Then
                    fieldType = fieldType.GetGenericArguments()(0)
                End If

                ' Only String, Guid, DateTime and primitive types become columns. Decimal, enums
                ' and object types fail IsPrimitive and are skipped.
                If fieldType IsNot GetType(String) AndAlso fieldType IsNot GetType(Guid) AndAlso fieldType IsNot GetType(DateTime) AndAlso Not fieldType.IsPrimitive Then
                    Continue For
                End If

                Dim dataField As New DataColumn(field.Name, fieldType)
                dataField.AllowDBNull = True
                propertyDictionary.Add(dataField, field)
                dtActivities.Columns.Add(dataField)
            End If
        Next

        For Each taskData As Task In tasks


            Dim dr As DataRow = dtActivities.NewRow()

            Dim kvp As KeyValuePair(Of DataColumn, PropertyInfo)
            For Each kvp In propertyDictionary
                Dim o As Object = kvp.Value.GetValue(taskData, Nothing)
                ' A Nothing value leaves the cell as DBNull, which AllowDBNull above permits.
                If o IsNot Nothing Then
                    dr(kvp.Key) = o
                End If
            Next
            dtActivities.Rows.Add(dr)
            If dtActivities.Rows.Count = 10 AndAlso queryParameters.Sample Then
                Exit For
            End If

        Next
        Return dtActivities
    End Function

    ''' <summary>
    ''' Puts the two dates into new ReportingParameters; all other parameter members keep their
    ''' defaults.
    ''' </summary>
    Public Shared Function GetAllActivities(ByVal date_start As DateTime, ByVal date_end As DateTime, includeNotes As Boolean) As DataTable
        Dim oReportingParameters As Reporting.ReportingParameters = New Reporting.ReportingParameters()
        oReportingParameters.DateMin = date_start
        oReportingParameters.DateMax = date_end

        Return GetAllActivities(oReportingParameters, includeNotes)

    End Function

#End Region


#Region "privates"

    Private Shared _loading As Activities
    ''' <summary>
    ''' Created on the first read and shared after that. It holds a single placeholder Activity and
    ''' is not marked as a child.
    ''' </summary>
    Public Shared ReadOnly Property Loading() As Activities
        Get
            If _loading Is Nothing Then
                _loading = New Activities(New Activity() {New Activity("..loading..")}, False)
            End If
            Return _loading
        End Get
    End Property

    ''' <summary>
    ''' Rows added through data binding are Activity.NewActivity(False) instances appended to the
    ''' list.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim activity As Activity = Activity.NewActivity(False)
        Me.Add(activity)
        Return activity
    End Function
#End Region

#Region "internals"

    Friend Shared Function NewActivities() As Activities
        Return New Activities(New Activity() {}, False)
    End Function

    Friend Sub EnsureAttachments()
        For Each a As Activity In Me
            a.EnsureAttachments()
        Next
    End Sub

    Friend Shared Function GetActivities(ByVal dr As Csla.Data.SafeDataReader, ByVal fillRecords As FillRecordParameters) As Activities
        Return New Activities(dr, fillRecords)
    End Function

#End Region


#Region "Factory methods"

	Public Shared Function GetActivities() As Activities
		Return New Activities()
	End Function
	Public Shared Function GetActivities(ByVal dtFrom As Nullable(Of DateTime), ByVal dtTo As Nullable(Of DateTime)) As Activities
		Return New Activities(New ActivitiesCriteria With {.DateFrom = dtFrom, .DateToExclusive = dtTo})
	End Function
	''' <summary>
	''' This is the child path used by GetActivities with a reader. The list is marked as a child
	''' before any rows are read.
	''' </summary>
	Private Sub New(ByVal dr As Csla.Data.SafeDataReader, ByVal fillRecords As FillRecordParameters)
		Me.MarkAsChild()
		Me.Fetch(dr, fillRecords)
	End Sub

	Private Sub New()   ' require use of factory methods
		Me.FetchAll()
	End Sub
	Private Sub New(ByVal arg As ActivitiesCriteria)   ' require use of factory methods
		Me.FetchAll(arg)
	End Sub


	''' <summary>
	''' Scans by index and returns the first activity with this id, or Nothing.
	''' </summary>
	Public Function GetActivity(ByVal activityId As Guid) As Activity
		For i As Integer = 0 To Count - 1
			If Item(i).ActivityID = activityId Then
				Return Item(i)
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Only the first match is removed. Exit For also stops the loop before the shrinking Count
	''' leaves the index past the end.
	''' </summary>
	Public Sub Remove(ByVal activityId As Guid)
		For i As Integer = 0 To Count - 1
			If Item(i).ActivityID = activityId Then
				MyBase.Remove(Item(i))
				Exit For
			End If
		Next
	End Sub

	Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader, ByVal fillRecords As FillRecordParameters)
		StartFetch()
		While dr.Read()
			Me.Add(Activity.GetActivity(dr, fillRecords))
			' With TopOneOnly, only the first reader row is loaded.
			If fillRecords.TopOneOnly Then
				Exit While
			End If
		End While
		EndFetch()
	End Sub

	''' <summary>
	''' isChild set to False gives a standalone list, as used by NewActivities and Loading.
	''' </summary>
	Friend Sub New(ByVal items As IEnumerable(Of Activity), ByVal isChild As Boolean)
		If isChild Then
			MarkAsChild()
		End If
		Me.Import(items, False)
	End Sub

	Private Sub FetchAll(Optional ByVal arg As Nullable(Of ActivitiesCriteria) = Nothing)
		' When the contact set is Nothing, the query runs through TActivities.SelectAll with the
		' optional criteria. Otherwise the query is restricted to the returned contact ids.
		Dim contacts As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
		If contacts Is Nothing Then
			Using reader = New SafeExclusiveDataReader(TActivities.SelectAll(arg))
				Fetch(reader, FillRecordParameters.Full)
			End Using
		Else
			Dim isShared As Boolean = False
			Using reader As New SafeExclusiveDataReader(TActivities.SelectAllByContacts(arg, contacts, Nothing, False, isShared))
				Fetch(reader, FillRecordParameters.Full)
			End Using
		End If

	End Sub


	''' <summary>
	''' Deletes run before inserts and updates. DeletedList is cleared so that a later save does not
	''' delete again. New activities are inserted against the contact, dirty ones are updated, and
	''' clean ones are left alone.
	''' </summary>
	Friend Sub Update(ByVal contact As Contact)
		StartFetch()
		Try

		Dim oActivity As Activity
		For Each oActivity In DeletedList
			oActivity.DeleteSelf()
		Next
		DeletedList.Clear()

		For Each oActivity In Me
			If oActivity.IsNew Then
				oActivity.Insert(contact)
			ElseIf oActivity.IsDirty Then
				oActivity.Update()
			End If

		Next
		Finally
			' The Finally block pairs EndFetch with StartFetch even when a delete, insert or
			' update throws.
			EndFetch()
		End Try
	End Sub

	Private Sub IUpdateableChild_Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
		Me.Update(contact)
	End Sub

	Friend Sub Update(ByVal lead As Lead)
		StartFetch()
		Try

		Dim oActivity As Activity
		For Each oActivity In DeletedList
			oActivity.DeleteSelf()
		Next
		DeletedList.Clear()

		For Each oActivity In Me
			If oActivity.IsNew Then
				' Unlike the contact overload, a new activity is inserted by lead id with the lead
				' object type id.
				oActivity.Insert(lead.LeadID, CommonData.ObjectTypeID.LeadID)
			ElseIf oActivity.IsDirty Then
				oActivity.Update()
			End If
		Next
		Finally
			EndFetch()
		End Try
	End Sub

	Private Sub IUpdateableChild_Update(ByVal lead As Lead) Implements IUpdateableChild(Of Lead).Update
		Me.Update(lead)
	End Sub
#End Region

End Class
