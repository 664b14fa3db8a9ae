Imports System.ComponentModel

''' <summary>
''' mininal data mapped from contact name data
''' </summary>
''' <remarks>
''' Full name format::
''' Prefix FirstName MiddleName LastName Suffix
''' </remarks>
Public Interface IContactNameData

	''' <summary>
	''' All members are read-only, so the name cannot be changed through this interface.
	''' </summary>
	ReadOnly Property FirstName As String
	ReadOnly Property LastName As String

  ReadOnly Property Prefix As String
  ReadOnly Property Suffix As String
  ReadOnly Property MiddleName As String

End Interface
