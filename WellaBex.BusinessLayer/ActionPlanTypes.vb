' Holds the list of action plan types and offers lookup by id and sorted copies.
' GetActionPlanTypes goes through the data portal into DataPortal_Fetch, which reads every row
' returned by TActionPlanTypes.SelectAll and passes each one to Fetch between StartFetch and
' EndFetch.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla

<Serializable()> _
Public Class ActionPlanTypes
	Inherits CslaBusinessCollectionBase(Of ActionPlanTypes, ActionPlanType)


#Region "types"



#End Region
#Region "business methods"

	''' <summary>
	''' Scans the items in order, so an empty list returns False.
	''' </summary>
	Public Function Contains(ByVal id As Guid) As Boolean
		For Each actiontypes As ActionPlanType In Me
			If actiontypes.ActionPlanTypeId = id Then
				Return True
			End If
		Next
		Return False
	End Function
	''' <summary>
	''' Returns the first match in list order, or Nothing when no item has this id, so callers must
	''' check for Nothing.
	''' </summary>
	Public Function GetItem(ByVal id As Guid) As ActionPlanType
		For Each actiontype As ActionPlanType In Me
			If actiontype.ActionPlanTypeId = id Then
				Return actiontype
			End If
		Next
		Return Nothing
	End Function

#End Region
#Region "factory methods"

	Private Sub New()
    End Sub

    '''<summary>
    '''Gets all Action plan types 
    '''</summary>
	Public Shared Function GetActionPlanTypes() As ActionPlanTypes
		Return DataPortal.Fetch(Of ActionPlanTypes)(New FilterCriteria)
	End Function

	Private Sub New(ByVal list As IList(Of ActionPlanType))
		MarkAsChild()
		'Add each item to the collection.
		Me.Import(list, False)
	End Sub

	''' <summary>
	''' The sorted view orders the items by the named property. The private constructor then copies
	''' them into a new collection marked as a child, and this list keeps its own order.
	''' </summary>
	Public Function GetSortedActionPlanTypes(ByVal propertyName As String, ByVal direction As ListSortDirection) As ActionPlanTypes

		Dim sort As SortedBindingList(Of ActionPlanType) = New SortedBindingList(Of ActionPlanType)(Me)
		sort.ApplySort(propertyName, direction)
		Return New ActionPlanTypes(sort)

	End Function

	Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
		Using reader = New SafeExclusiveDataReader(TActionPlanTypes.SelectAll)
			Fetch(reader)
		End Using
	End Sub

	Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
		StartFetch()
		While reader.Read
			MyBase.Items.Add(ActionPlanType.GetActionPlanType(reader))
		End While
		EndFetch()
	End Sub

#End Region

	<Serializable()> _
   Private Class FilterCriteria
		Public Sub New()
			'Do nothing
		End Sub
	End Class

End Class
