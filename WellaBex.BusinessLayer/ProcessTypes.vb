' Editable collection of all ProcessType objects, each loaded as a child from a shared reader.
' GetProcessTypes sends an empty FilterCriteria so that the portal finds the matching
' DataPortal_Fetch. Lookups by id scan the items in order.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Security
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ProcessTypes
  Inherits CslaBusinessCollectionBase(Of ProcessTypes, ProcessType)

#Region " Collection Methods "
  ''' <summary>
  ''' Linear scan that returns True on the first item whose ProcessTypeId matches.
  ''' </summary>
  Public Overloads Function Contains(ByVal Id As System.Guid) As Boolean
    For Each ProcessType As ProcessType In Me
      If ProcessType.ProcessTypeId = Id Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Returns the first match, or Nothing when no item has that id.
  ''' </summary>
  Public Overloads Function GetItem(ByVal Id As System.Guid) As ProcessType
    For Each ProcessType As ProcessType In Me
      If ProcessType.ProcessTypeId = Id Then
        Return ProcessType
      End If
    Next
    Return Nothing
  End Function

#End Region

#Region " Factory Methods "

  Private Sub New()
    'Prevent direct creation
  End Sub
  Public Shared Function GetProcessTypes() As ProcessTypes
    Return DataPortal.Fetch(Of ProcessTypes)(New FilterCriteria())
  End Function
#End Region

#Region " Data Access "
  ''' <summary>
  ''' Carries no data; its type alone selects the fetch overload.
  ''' </summary>
  <Serializable()> _
     Private Class FilterCriteria

  End Class
  Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)

    Using dr As New SafeExclusiveDataReader(TProcessTypes.SelectAll())
      Fetch(dr)
    End Using

  End Sub

  Private Sub Fetch(ByVal reader As SafeDataReader)
    StartFetch()
    While reader.Read()
      Me.Add(ProcessType.GetProcessType(reader))
    End While
    EndFetch()
  End Sub

#End Region

End Class
