' Adds one private shared field to the Tasks collection of Task items, which builds on
' CslaBusinessIndexedCollection.
Imports Csla
Imports Csla.Core
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

Partial Public Class Tasks
    Inherits CslaBusinessIndexedCollection(Of Tasks, Task)

#Region "Data Access"
#Region "GetActionPlanTasks"

#End Region
#Region "Loading"
    ''' <summary>
    ''' Because it is Shared, one value is seen by every Tasks instance in the application domain
    ''' rather than one per list.
    ''' </summary>
    Private Shared _loading As Tasks
#End Region


#End Region


#Region "Client Side Search Interface"
#Region "ChildObjects_Supported"
#End Region
#End Region


#Region "Factory Methods"

#End Region


#Region "Data Access Helper"


#End Region

    '=============================================
#Region "Fetch Today Activities (today and overdue)"

#End Region

#Region "Fetch Assigned - New"
#End Region

#Region "Fetch Completed"

#End Region

#Region "FetchAll"

#End Region

#Region "Update/Insert/Delete"

#End Region
End Class
