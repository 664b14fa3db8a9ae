' Holds the OpportunityAttachment children of one opportunity as a CSLA child collection, and
' through IAttachmentCollection also serves generic attachment UI. Instances are created empty,
' from a reader, or from an existing list, which is the route used for sorting and for the shared
' Loading placeholder. Before saving, Update stamps the owning opportunity id onto each item and
' then calls SaveAllItems.
Imports WellaBex.CommonData
Imports System
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data

Imports System.ComponentModel

<Serializable()> _
Public Class OpportunityAttachments
	Inherits CslaBusinessCollectionBase(Of OpportunityAttachments, OpportunityAttachment)
	Implements IAttachmentCollection

		#Region " Business Methods "

	''' <summary>
	''' Used by data binding's AddNew; the new item has an empty OpportunityId until Update stamps
	''' the parent id onto it.
	''' </summary>
	Protected Overrides Function AddNewCore() As Object
		Dim fio As OpportunityAttachment = OpportunityAttachment.NewOpportunityAttachment()
		Add(fio)
		Return fio
	End Function

		#End Region

#Region "Factory methods"

#Region "Create"

Friend Shared Function NewOpportunityAttachments() As OpportunityAttachments
	Return New OpportunityAttachments()
End Function

#End Region

#Region "Get"

Friend Shared Function GetOpportunityAttachments(dr As SafeDataReader) As OpportunityAttachments
	Return New OpportunityAttachments(dr)
End Function

#End Region

#End Region

#Region "Constructors"

	#Region " New "

	Private Sub New()
		MarkAsChild()
			End Sub

''' <summary>
''' Create list based on an existing list of objects.
''' </summary>
''' <param name="list">
''' Existing list to be imported.
''' </param>
	Private Sub New(list As IEnumerable(Of OpportunityAttachment))
		MarkAsChild()
		Import(list, False)

	End Sub
	#End Region

	#Region " Fetch "

''' <summary>
''' Create list from database.
''' </summary>
''' <param name="dr">
''' Open SafeDataReader.
''' </param>
Private Sub New(dr As SafeDataReader)
		MarkAsChild()

	Fetch(dr)
End Sub

	#End Region

#End Region

#Region "Utillity Methods"

	#Region " Sorting "

   Public Function GetSortedOpportunityAttachments(propertyName As String, direction As ListSortDirection) As OpportunityAttachments
       ' Sorts a CSLA sorted view of this list by the named property, then builds a separate
       ' collection from that view in sorted order.
       Dim bl As New SortedBindingList(Of OpportunityAttachment)(Me)
       bl.ApplySort(propertyName, direction)
       Return New OpportunityAttachments(bl)
   End Function

	#End Region

	#End Region

   #Region " Static Methods "

       #Region " Add/Edit/Remove from Parent List "

   Public Sub AddItem(item As OpportunityAttachment)
       Add(item)
   End Sub

       #End Region

	#End Region

#Region "Data Access"

#Region "Fetch"

''' <summary>
''' Each reader row becomes a child attachment through GetOpportunityAttachment, between StartFetch
''' and EndFetch.
''' </summary>
Private Sub Fetch(dr As SafeDataReader)
		StartFetch()

	While dr.Read()
		Add(OpportunityAttachment.GetOpportunityAttachment(dr))
	End While
	EndFetch()
End Sub

#End Region

	#Region "Update"

Friend Sub Update(opportunity As Opportunity)
	' Every item gets the parent's id before saving, including items added through AddNewCore with
	' an empty OpportunityId.
	For Each item As OpportunityAttachment In Me
		item.SetParent(opportunity)
	Next
	SaveAllItems()
End Sub
	#End Region

#End Region

#Region "Singleton"

Private Shared _loading As OpportunityAttachments

''' <summary>
''' Built on first access and then reused, so every caller gets the same one-item collection whose
''' item has IsLoading True.
''' </summary>
Public Shared ReadOnly Property Loading() As OpportunityAttachments
	Get
		If _loading Is Nothing Then
			_loading = New OpportunityAttachments(New OpportunityAttachment() {New OpportunityAttachment("Loading...")})
		End If
		Return _loading
	End Get
End Property

#End Region

#Region " IAttachmentSupport Members "

   ''' <summary>
   ''' Returns the collection itself, typed as its IAttachmentInfo items.
   ''' </summary>
   Public Function GetAttachments() As IEnumerable(Of IAttachmentInfo) Implements IAttachmentCollection.GetAttachments
       Return Me
   End Function

   Public Function CreateNewAttachment() As IAttachmentInfo Implements IAttachmentCollection.CreateNewAttachment
       Dim parentId As Guid = ParentObject.Id
       ' Returns Nothing while the parent object has an empty id.
       If parentId = Guid.Empty Then
           Return Nothing
       End If
       ' The new attachment is bound to the parent id but is not added to this collection; the
       ' caller must add it, for example with AddItem.
       Dim addr As OpportunityAttachment = OpportunityAttachment.NewOpportunityAttachment()
       addr.OpportunityId = parentId
       Return addr
   End Function

#End Region

End Class
