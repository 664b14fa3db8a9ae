' Copies lead custom-field values into the Leads extension table as a snapshot, running on the
' SnapshotHelperBase background machinery. PrepareFieldsLogic builds two lists from the cached
' lead detail fields: source field descriptions and their matching database column descriptions.
' DoCoreWork reads them with one shared index, so they must stay in step. DoCreateExtensionTable
' defines the computed lookup columns created alongside those fields. DoCoreWork loads detail
' values per lead into allData, then writes one extension row per lead, advancing allDataIndex so
' GetCurrentState can report progress.
Option Explicit On
Option Strict On
Imports System.Linq
Imports System.Collections.Generic
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports WellaBex.DataLayer
''' <summary>
''' This class works in background (async) process. We need to populate specific activated fields into Leads extension table.
''' </summary>
Public Class LeadSnapshotHelper
    Inherits SnapshotHelperBase(Of LeadSnapshotHelper)

    #Region " Snapshot fields "
    ''' <summary>
    ''' Builds the snapshot's database columns through the base helper, using the same field logic
    ''' the instance delegate returns.
    ''' </summary>
    Public Shared Function GetCustomFields() As DatabaseFieldInfo()
        Return GetCustomFieldsBase(AddressOf PrepareFieldsLogic)
    End Function
    Protected Overrides Function PrepareFieldDelegate() As Action(Of List(Of IFieldInfo), List(Of DatabaseFieldInfo))
        Return AddressOf PrepareFieldsLogic
    End Function
    ''' <summary>
    ''' Both lists are cleared and refilled together in one loop, so index i in sourceFields and
    ''' allFields always describes the same detail field. DoCoreWork depends on that pairing.
    ''' </summary>
    Private Shared Sub PrepareFieldsLogic(ByVal sourceFields As List(Of IFieldInfo), ByVal allFields As List(Of DatabaseFieldInfo))
        sourceFields.Clear()
        allFields.Clear()

        For Each fieldInfo As ObjectDetailFieldInfo In GlobalCache.Instance.GetLeadDetailFieldList(False)
            Dim dbField As DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(fieldInfo.DetailFieldId, fieldInfo.Name, fieldInfo.DataType, fieldInfo.DataFormat, fieldInfo.DropDownValueList)
            sourceFields.Add(fieldInfo)
            allFields.Add(dbField)
        Next
    End Sub
    #End Region

    #Region " Snapshot data "
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Leads"
        End Get
    End Property
    Protected Overrides ReadOnly Property Ext() As String
        Get
            Return "Ext"
        End Get
    End Property
    Protected Overrides ReadOnly Property PkFieldName() As String
        Get
            Return "LeadID"
        End Get
    End Property
    Private allData As New Dictionary(Of Guid, Dictionary(Of Guid, FieldValue))
    Private allDataIndex As Integer
    ''' <summary>
    ''' Reports -1 (indeterminate) while allData is empty. Otherwise it reports the share processed,
    ''' e.g. 250 of 1,000 records gives 25, capped at 100.
    ''' </summary>
    Public Overrides Function GetCurrentState(ByRef percentCompleted As Integer) As String
        If allData Is Nothing OrElse allData.Count = 0 Then
            percentCompleted = -1
            Return "Checking Leads cache"
        Else
            percentCompleted = CInt(Math.Min((allDataIndex * 100) / allData.Count, 100))
            Return String.Format("Refreshing Leads cache; {0:#,##0} records completed out of {1:#,##0}", allDataIndex, allData.Count)
        End If
    End Function

    ''' <summary>
    ''' Builds the extra computed columns: two name forms, owner and employee names, and lookup
    ''' names. The %NEW% placeholder is replaced below so leads with no status show a default status
    ''' name.
    ''' </summary>
    Public Overrides Sub DoCreateExtensionTable(ByVal createPars As CreateTableParameters)
        Dim fieldsClause As String = "dbo.GetFullName(Leads.FirstName,Leads.LastName,Leads.CompanyName,Leads.Salutation,Leads.MiddleName,Leads.PrefixName,Leads.SuffixName) AS FullName, " & _
            "dbo.GetFullName(Leads.FirstName,Leads.LastName,null,Leads.Salutation,Leads.MiddleName,Leads.PrefixName,Leads.SuffixName) AS ListName, " & _
            "MVEmployees.Name EmployeeName, " & _
            "MVOwners.Name OwnerName, " & _
            "IsNull(MVContacts.OwnerId,Leads.EmployeeId) OwnerId, " & _
            "Campaigns.Name CampaignName, " & _
            "LeadStages.Name LeadStage, " & _
            "LeadQualities.Name LeadQuality, " & _
            "LeadSources.Name LeadSource, " & _
            "IsNull(LeadStatuses.Name,%NEW%) LeadStatus"
        ' Uses the name of the known lead status whose ID is empty. Single quotes are stripped
        ' before wrapping so the name cannot close the SQL literal early. With no such name, 'New'
        ' is used.
        Dim defaultStatus As String = CommonData.ObjectTypeID.GetKnownLeadStatusID.Where(Function(x) x.Id = Guid.Empty).Select(Function(x) x.Name).FirstOrDefault()
        If String.IsNullOrEmpty(defaultStatus) Then
            defaultStatus = "'New'"
        Else
            defaultStatus = "'" & defaultStatus.Replace("'", "") & "'"
        End If
        fieldsClause = fieldsClause.Replace("%NEW%", defaultStatus)
        ' Every join is LEFT so leads lacking an employee, campaign, lookup value or contact still
        ' get a row. The owner join falls back from the contact's owner to the lead's employee,
        ' matching the OwnerId column.
        Const fromClause As String = "LEFT JOIN MVUsers as MVEmployees On Leads.EmployeeID=MVEmployees.UserID" & _
                                     " LEFT JOIN Campaigns on Leads.CampaignID=Campaigns.CampaignID" & _
                                     " LEFT JOIN NamedObjects LeadStages On Leads.LeadStageID=LeadStages.ID " & _
                                     " LEFT JOIN NamedObjects LeadQualities On Leads.LeadQualityID=LeadQualities.ID" & _
                                     " LEFT JOIN NamedObjects LeadSources On Leads.LeadSourceID=LeadSources.ID" & _
                                     " LEFT JOIN NamedObjects LeadStatuses On Leads.LeadStatusID=LeadStatuses.ID" & _
                                     " LEFT JOIN MVContacts On Leads.ContactID=MVContacts.ContactID" & _
                                     " LEFT JOIN MVUsers MVOwners on IsNull(MVContacts.OwnerID,Leads.EmployeeID)=MVOwners.UserId"
        ' Only leads with LeadViewModeID 0 are included in the extension table.
        CreateExtensionTable(createPars, fieldsClause, fromClause, "Leads.LeadViewModeID=0", Nothing)
    End Sub
    Friend Shared Function SelectDetailData(ByVal parentIds As IEnumerable(Of Guid)) As ExclusiveDataReader
        Return TObjectDetailData.SelectAll(parentIds, "Leads", "LeadID", ObjectTypeID.LeadID)
    End Function
    Protected Overrides Sub DoCoreWork(ByVal objectIds As Guid(), ByVal newObjectIds As Guid())
        ' Nothing to snapshot when custom fields are stored natively.
        If ConnectionManager.CustomFieldsNative Then Return
        allData.Clear()
        allDataIndex = 0
        Dim parentIds As HashSet(Of Guid) = GetParentIds(objectIds, newObjectIds)
        ' When GetParentIds returns Nothing (a full refresh) and the database supports views,
        ' values are filled on the SQL side by PopulateExtFieldsOnSql. In that case the row-by-row
        ' load is skipped.
        Dim allExistingFieldsOnSql As Boolean = parentIds Is Nothing AndAlso DatabaseHelper.DbFactory.SupportsViews
        If Not allExistingFieldsOnSql Then
            Dim detailFieldByID As ObjectDetailFieldList = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.LeadID)
            Using reader As New SafeExclusiveDataReader(SelectDetailData(parentIds))
                While reader.Read
                    Dim data As ObjectDetailData = ObjectDetailData.GetObjectDetailData(reader, detailFieldByID)
                    ' Rows outside the requested parents are filtered out in memory as well.
                    If parentIds Is Nothing OrElse parentIds.Contains(data.ParentID) Then
                        Dim dic As Dictionary(Of Guid, FieldValue)
                        If allData.ContainsKey(data.ParentID) Then
                            dic = allData(data.ParentID)
                        Else
                            dic = New Dictionary(Of Guid, FieldValue)
                            allData.Add(data.ParentID, dic)
                        End If
                        ' A later row for the same lead and field overwrites an earlier one.
                        dic(data.FieldId) = data.Value
                    End If
                End While
            End Using
            ' Each requested object gets an entry even with no detail rows. Its extension row is
            ' therefore still written, with every field cleared.
            If objectIds IsNot Nothing Then
                For Each id As Guid In objectIds
                    If Not allData.ContainsKey(id) Then
                        allData.Add(id, New Dictionary(Of Guid, FieldValue))
                    End If
                Next
            End If
        End If

        ' One pair per column, reused and refilled for every lead.
        Dim updateFieldValues(allFields.Count - 1) As DatabaseFieldAndValue
        For ix As Int32 = 0 To allFields.Count - 1
            Dim pair As New DatabaseFieldAndValue
            pair.FieldInfo = allFields(ix)
            updateFieldValues(ix) = pair
        Next

        Using dbInstance.CreateIgnoreErrorScope(Nothing)
            ' With no object list, the table-wide update with a Nothing key runs before any
            ' per-lead update. The SQL-side fill follows it when that path is chosen.
            If objectIds Is Nothing Then
                dbInstance.UpdateExtensionTable(Nothing, TableName, Ext, PkFieldName, updateFieldValues, False, False)
                If allExistingFieldsOnSql Then
                    PopulateExtFieldsOnSql(updateFieldValues)
                End If
            End If

            If allExistingFieldsOnSql Then Return

            For Each pair As KeyValuePair(Of Guid, Dictionary(Of Guid, FieldValue)) In allData
                ' The counter advances before the Guid.Empty skip, so skipped entries still count
                ' toward progress.
                allDataIndex += 1
                If pair.Key = Guid.Empty Then
                    Continue For
                End If
                For ix As Int32 = 0 To allFields.Count - 1
                    Dim pair2 As DatabaseFieldAndValue = updateFieldValues(ix)
                    Dim fieldId As Guid = sourceFields(ix).FieldId
                    If pair.Value.ContainsKey(fieldId) Then
                        Dim v As FieldValue = pair.Value(fieldId)
                        With sourceFields(ix)
                            ' Hierarchical multi-select fields keep the raw data as DataValue and
                            ' store its resolved hierarchical text as LegacyValue.
                            If .FieldType = "HierarchicalMultiSelect" Then
                                Dim hierarchyFieldId As Guid = sourceFields(ix).FieldId
                                Dim domainValue As Guid() = Nothing
                                pair2.LegacyValue = UserFieldsHelper.GetHierarchicalText(hierarchyFieldId, v.Data, domainValue)
                                pair2.DataValue = v.Data
                            Else
                                ' In explicit mode, the typed value is computed first and the
                                ' legacy text is derived from it. Otherwise the raw data is the
                                ' legacy value and the typed value is converted from it.
                                If ConnectionManager.CustomFieldsExplicit Then
                                    pair2.DataValue = UserFieldsHelper.GetObjValue(.FieldType, v, sourceFields(ix).FieldId)
                                    If pair2.DataValue Is Nothing Then
                                        pair2.LegacyValue = ""      'assignment to null triggers exception
                                    Else
                                        pair2.LegacyValue = UserFieldsHelper.GetDbValue(.FieldType, pair2.DataValue.ToString)
                                    End If
                                Else
                                    pair2.LegacyValue = v.Data
                                    pair2.DataValue = UserFieldsHelper.GetObjValue(.FieldType, v.Data, sourceFields(ix).FieldId)
                                End If
                            End If
                        End With
                    Else
                        ' Fields this lead lacks are cleared, so values written for the previous
                        ' lead in the reused array do not carry over.
                        pair2.LegacyValue = Nothing
                        pair2.DataValue = Nothing
                    End If
                    updateFieldValues(ix) = pair2
                Next
                ' The ignore-null flag is True only when both objectIds and newObjectIds are Nothing.
                dbInstance.UpdateExtensionTable(pair.Key, TableName, Ext, PkFieldName, updateFieldValues, objectIds Is Nothing AndAlso newObjectIds Is Nothing, newObjectIds)
            Next pair
        End Using
    End Sub
    #End Region
End Class
