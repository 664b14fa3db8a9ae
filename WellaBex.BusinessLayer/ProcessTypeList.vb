' Read-only list of every process type as ProcessTypeInfo items. GetProcessTypeList passes no
' criteria, so the portal reaches the DataPortal_Fetch taking Object, which loads all rows and
' adds one item per row through Fetch.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ProcessTypeList
  Inherits CslaReadOnlyCollection(Of ProcessTypeList, ProcessTypeInfo)

#Region " Constructor "

  Private Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' The read-only flag is lowered only while the items are copied in.
  ''' </summary>
  Private Sub New(ByVal list As IList(Of ProcessTypeInfo))
    IsReadOnly = False
    For Each item As ProcessTypeInfo In list
      Me.Add(item)
    Next
    IsReadOnly = True

  End Sub
#End Region

#Region " Shared Factory Methods "

  Public Shared Function GetProcessTypeList() As ProcessTypeList

    Return DataPortal.Fetch(Of ProcessTypeList)(Nothing)

  End Function
#End Region

#Region " Data Access "
  Private Class AccountCriteria
    Public AccountId As Guid
    Public Sub New(ByVal accountId As Guid)
      Me.AccountId = accountId
    End Sub
  End Class
  Private Sub DataPortal_Fetch(ByVal criteria As Object)
    Using dr As New SafeExclusiveDataReader(TProcessTypes.SelectAll)
      Fetch(dr)
    End Using

  End Sub
  Private Sub Fetch(ByVal reader As SafeDataReader)
    StartFetch()
    While reader.Read()
      Me.Add(New ProcessTypeInfo(reader))
    End While
    EndFetch()
  End Sub
#End Region

End Class
