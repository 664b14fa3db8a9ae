''' <summary>
''' represents a high integrity editable view of a contact
''' </summary>
Public Interface IContactInfo
	Inherits IContactData, IContactTasksContainer, IClaritySaveable


  ''' <summary>
  ''' Returns all custom fields which has content
  ''' </summary>
  ReadOnly Property CustomFields As IEnumerable(Of ILegacyDetailData)

  ''' <summary>
  ''' The full name of the contact person.
  ''' </summary>
  Property FullName As String


  ''' <summary>
  ''' The activities load through this IAsyncLoader, and AllActivities comes from
  ''' IContactTasksContainer.
  ''' </summary>
  ReadOnly Property ActivityLoader As IAsyncLoader


End Interface
