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

		''' <summary>
		''' the tasks of the container (Nothing where it keeps none)
		''' </summary>
		Function GetTasks() As Tasks

		''' <summary>
		''' the activities of the container (Nothing where it keeps none)
		''' </summary>
		Function GetActivities() As IBusinessCollection(Of Activity)

End Interface
