''' <summary>
''' The companion allows Accounts 
''' a) be divided into arbitrary groups
''' b) be scanned with the next-previous methods
''' </summary>
''' <remarks>
''' The companion can not support pagers that show total number of items 
''' and width page number links and other visually laynt navigations:
''' otherwise the system would have to scan the account list at once -
''' probably killing the SQL and Network server
''' </remarks>
Public Interface IAccountListCompanion
	Inherits IComboSource

	''' <summary>
	''' Given a contact ID, remember that ID. The restricts all further combo 
	''' containg accounts it.
	''' </summary>
	''' <remarks>
	''' Set to null GUID to release the contact filter.
	''' </remarks>
	Property ComboFilterContactID As Guid

End Interface
