Imports WellaBex.BusinessLayer

''' <summary>
''' Report source for the account list: all accounts with their custom fields, the "Accounts"
''' layout, and report templates kept in AccountListReports.
''' </summary>
Friend Class AccountListReportingHandler
    Implements IReportFormHandler

    Public Function GetNewReportName() As String _
        Implements IReportFormHandler.GetNewReportName
        Return "Accounts"
    End Function

    Public ReadOnly Property TableName As String _
        Implements IReportFormHandler.TableName
        Get
            Return "Accounts"
        End Get
    End Property

    Public Function GetDetailFieldsList() As IList _
        Implements IReportFormHandler.GetDetailFieldsList
        Return GlobalCache.Instance.GetAccountDetailFieldList()
    End Function

    Public Function GetData() As Object _
        Implements IReportFormHandler.GetData
        ' Reads the accounts on every call.
        Return Accounts.GetAccounts()
    End Function

    Public ReadOnly Property DataSetName As String _
        Implements IReportFormHandler.DataSetName
        Get
            Return "DataSet"
        End Get
    End Property

    Public ReadOnly Property FolderName As String _
        Implements IReportFormHandler.FolderName
        Get
            Return "AccountListReports"
        End Get
    End Property

    Public Function GetLayoutName() As String _
        Implements IReportFormHandler.GetLayoutName
        Return "Accounts"
    End Function

    Public ReadOnly Property FormText As String _
        Implements IReportFormHandler.FormText
        Get
            Return "Reporting - Account List"
        End Get
    End Property

End Class
