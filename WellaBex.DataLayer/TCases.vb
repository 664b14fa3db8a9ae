Imports System.Data

''' <summary>
''' Cases table, read with its extension columns from Cases_Ext.
''' </summary>
<Serializable()> _
Partial Public NotInheritable Class TCases

    Public Sub New()
    End Sub

    Private Const SQL_SELECT As String = "SELECT c.*, cx.* From Cases c left join Cases_Ext cx on c.CaseID=cx.Ext_CaseID"

    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared Function SelectOne(ByVal id As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@id", id)
            Return db.ExecuteReader(SQL_SELECT & " WHERE c.CaseID=@id")
        End Using
    End Function

    ''' <summary>
    ''' Every word of search must be found in the number, title or notes. The dates bound the
    ''' creation date, both ends included. Closed cases (with a closing activity) are left out
    ''' unless IncludeClosed is set.
    ''' </summary>
    Public Shared Function SelectAll(ByVal search As String, ByVal crit As CaseSearchCriteria) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim condition As String = ""
            cmd.AddAndSplitLikeParameter(New String() {"c.CaseNumber", "c.Title", "c.Notes"}, search, "search", condition)
            If Not String.IsNullOrEmpty(crit.CaseNumber) Then
                cmd.AppendAnd(condition, "c.CaseNumber=@", "@CaseNumber", crit.CaseNumber)
            End If
            If crit.DateMin.HasValue Then
                cmd.AppendAnd(condition, "c.CreationDate>=@", "@DateMin", crit.DateMin.Value)
            End If
            If crit.DateMax.HasValue Then
                cmd.AppendAnd(condition, "c.CreationDate<=@", "@DateMax", crit.DateMax.Value)
            End If
            If Not crit.IncludeClosed Then
                cmd.AppendAnd(condition, "c.ClosedActivityID is null or c.ClosedActivityID='00000000-0000-0000-0000-000000000000'")
            End If
            Return cmd.ExecuteReader(SQL_SELECT, condition)
        End Using
    End Function

    Public Shared Function Delete(ByVal id As Guid, ByVal args As DeleteArgs) As Boolean
        Dim d As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not d.Allowed Then Return False
        Dim result As Boolean = False
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            db.AddParameter("@ID", id)
            db.ExecuteNonQuery("Delete From [Cases] Where CaseID=@ID", result)
            If result Then DataSyncHelper.RegisterDelete(GetType(TCases), id)
            If result Then d.Commit(args)
            Return result
        End Using
    End Function

End Class
