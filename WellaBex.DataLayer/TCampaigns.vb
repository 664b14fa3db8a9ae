Imports System.Data

''' <summary>
''' Campaigns table, read with its extension columns from Campaigns_Ext.
''' </summary>
<Serializable()> _
Partial Public NotInheritable Class TCampaigns

    Public Sub New()
    End Sub

    Private Const SQL_SELECT As String = "SELECT c.*, cx.* From Campaigns c left join Campaigns_Ext cx on c.CampaignID=cx.Ext_CampaignID"

    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Other tables (activities, tasks, opportunities, ...) carry a CampaignId column.
    ''' </summary>
    Public Shared ReadOnly Property SupportRefs() As Boolean
        Get
            Return Supported
        End Get
    End Property

    Public Shared Function SelectOne(ByVal id As Guid) As ExclusiveDataReader
        Using db As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            db.AddParameter("@id", id)
            Return db.ExecuteReader(SQL_SELECT & " WHERE c.CampaignID=@id")
        End Using
    End Function

    ''' <summary>
    ''' Every word of search must be found in the name or description. With CurrentDate only the
    ''' campaigns running on that day are returned: started by then and not yet ended (no end date
    ''' counts as running).
    ''' </summary>
    Public Shared Function SelectAll(ByVal search As String, ByVal crit As CampaignSearchCriteria) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim condition As String = ""
            cmd.AddAndSplitLikeParameter(New String() {"c.Name", "c.Description"}, search, "search", condition)
            If crit.CurrentDate.HasValue Then
                cmd.AddParameter("@CurrentDate", crit.CurrentDate.Value)
                cmd.AppendAnd(condition, "c.StartDate<=@CurrentDate and (c.EndDate is null or c.EndDate>=@CurrentDate)")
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
            db.ExecuteNonQuery("Delete From [Campaigns] Where CampaignID=@ID", result)
            If result Then DataSyncHelper.RegisterDelete(GetType(TCampaigns), id)
            If result Then d.Commit(args)
            Return result
        End Using
    End Function

End Class
