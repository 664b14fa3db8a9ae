Imports System.ComponentModel

''' <summary>
''' represents an object that holds activities dealing with a single contact
''' </summary>
Public Interface  IContactTasksContainer

  Inherits IObjectMoniker


		''' <summary>
		''' gets latest copy of activities for this contact and updates 
		''' the data collection with these items
		''' </summary>
		Sub RefreshActivities()

		''' <summary>
		''' list of activities performed and pending for this account
		''' </summary>
		ReadOnly Property AllActivities As IList(Of Object)

End Interface
