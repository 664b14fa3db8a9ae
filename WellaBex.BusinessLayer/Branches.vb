' Branches is the collection of Branch children belonging to one account. Items read from a reader
' are created through Branch.GetBranch, and PrepareItem stamps the collection's ParentID into each
' item's account link. Loading gives a one-item list whose only entry is a placeholder branch.
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data
Imports System.ComponentModel
Imports WellaBex.CommonData

<Serializable()> _
Public Class Branches
	Inherits CslaSubObjectCollectionBase(Of Branches, Branch)
	Implements IAccountRefObject

	Public Sub New(ByVal parentObj As Account)
		MyBase.New(parentObj)
	End Sub

	Friend Sub New(ByVal loadingText As String)
		MyBase.New(Guid.Empty, True, New Branch() {New Branch(loadingText)})
	End Sub

	Friend Sub New(ByVal id As Guid)
		' The second base argument is True only for a non-empty id.
		MyBase.New(id, id <> Guid.Empty)
	End Sub

	Public Sub New(ByVal parentCollection As IEnumerable(Of Branch))
		MyBase.New(Guid.Empty, False, parentCollection)
		Fetch(parentCollection)
	End Sub

	Public Shared ReadOnly Property Loading() As Branches

		Get
			' Each access builds a new instance, so callers never share one placeholder list.
			Return New Branches(
				  New Branch() {(New Branch("Loading"))})
		End Get
	End Property

	''' <summary>
	''' This MUST be overriden by subclass !!!
	''' </summary>
	Protected Overrides Function FetchObject(ByVal dr As SafeDataReader, fillRecords As FillRecordParameters) As Branch
		Return Branch.GetBranch(dr, fillRecords)
	End Function

	Protected Overrides Sub PrepareItem(ByVal item As Branch)
		' This writes the Friend field directly, so it raises no change notification.
		item._accountId = ParentID
	End Sub

	Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
		Get
			Return ParentID
		End Get
	End Property
End Class
