Public Enum ActivityKnownType
	Unknown
	Email
	Meeting
End Enum

''' <summary>
''' The explicit numbers keep stored values stable if members are reordered.
''' </summary>
Public Enum CheckObjectStateMode
	OkIfLoading = 0
	LoadInSync = 1
	''' <summary>
	''' Check before adding a copy: only what is already loaded is checked, no database read.
	''' </summary>
	Add = OkIfLoading
	''' <summary>
	''' The names MainForm passes: Interactive before really deleting (loads what it needs), Default to enable a command.
	''' </summary>
	Interactive = LoadInSync
	[Default] = OkIfLoading
End Enum

Public Enum ConnectorMode
	Outlook = 0
	Smtp = 1
	MailChimp = 2
End Enum

''' <summary>
''' The numbers do not follow declaration order, and AsVisibleValue is 1, so look the values up by
''' name.
''' </summary>
Public Enum ContactComboSorting
	''' <summary>
	''' Sorts by account name, then by contact last name, then first.
	''' Applies if combo items are contacts of a combo display mode 
	''' Contacts and Accounts; if combo items are accounts, sorts by alphabetically.
	''' </summary>
	AccountThenLastFirstName = 0
	''' <summary>
	''' Same as above except first name goes before last name.
	''' </summary>
	AccountThenFirstLastName = 2
	''' <summary>
	''' No account name involved: sorts by contact last name(s), 
	''' then by first contact's names.
	''' Applies if combo items are contacts of a combo display mode 
	''' Contact Name List; 
	''' if combo items are accounts, sorts by alphabetically.
	''' </summary>
	LastNameThenFirstName = 3
	''' <summary>
	''' Same as above except the  group sorting is by first name, then last name
	''' </summary>
	FirstNameThenLastName = 4
	''' <summary>
	''' No further sorting: traverses the combo with the same algorithm that maps 
	''' values to the display values.
	''' </summary>
	AsVisibleValue = 1

End Enum

Public Enum ContactDataMode
	''' <summary>
	''' Only map name of the contact and default address
	''' </summary>
	BasicFieldsOnly
	''' <summary>
	''' Load all possible data for the contact
	''' </summary>
	FullInfo
	''' <summary>
	''' The names the Application's forms pass: a contact shown as a label needs only the basic fields.
	''' </summary>
	Normal = BasicFieldsOnly
	Lead = BasicFieldsOnly
	Full = FullInfo
End Enum

Public Enum CustomFieldType
	StringValue = 0
	DecimalValue = 1
	DateValue = 2
	CustomValue = 3
	GuidMultiDropDown = 4
	StringMultiDropDown = 5
End Enum

Public Enum DataTypes
	Text = 0
	Number = 1
	DateTime = 2
	Percent = 3
	Currency = 4
	DropDown = 5
	DropDownMultiSelect = 6
	HierarchicalMultiSelect = 7
	ForeignID = 8
	Link = 9
	''' <summary>
	''' The names the Application's field editor (FieldValueControl) reads for the kinds above; Email is a text field
	''' edited as plain text.
	''' </summary>
	[String] = Text
	[Date] = DateTime
	Percentage = Percent
	StringCombo = DropDown
	StringComboMulti = DropDownMultiSelect
	StringHierarchy = HierarchicalMultiSelect
	StringHyperlink = Link
	Email = 10
	''' <summary>
	''' The names the optional-fields tab (OptionDataTabPageControl) reads; a whole number is its own kind.
	''' </summary>
	TextLine = Text
	DateOnly = DateTime
	NumberInteger = 11
End Enum

''' <summary>
''' DifferentInternalIdAndName (3) includes the DifferentInternalId bit (1), since 3 And 1 = 1.
''' </summary>
<Flags()> _
Public Enum DuplicateObjectMode
	ExactCopy = 0
	DifferentInternalId = 1
	DifferentInternalIdAndName = 3
End Enum

''' <summary>
''' Flags enum: None is 0, so test Percent with And rather than with equality.
''' </summary>
<Flags()> _
Public Enum ExpectedInputStyles
	None = 0
	Percent = 1
End Enum
