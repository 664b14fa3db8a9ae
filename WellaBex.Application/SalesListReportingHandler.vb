' Supplies the report form with what the sales list report needs. The data set, table and layout
' names, the report folder, the window title and the new-report name are fixed strings. The data
' and the detail field list are fetched on every call: the sales records come from Sales.GetSales
' and the sale detail fields come from the global cache.
Imports WellaBex.BusinessLayer

Friend Class SalesListReportingHandler
    Implements IReportFormHandler

    Public ReadOnly Property DataSetName As String Implements IReportFormHandler.DataSetName
        Get
            Return "DataSet"
        End Get
    End Property

    Public ReadOnly Property FolderName As String Implements IReportFormHandler.FolderName
        Get
            Return "SalesListReports"
        End Get
    End Property

    Public ReadOnly Property FormText As String Implements IReportFormHandler.FormText
        Get
            Return "Reporting - Sales List"
        End Get
    End Property

    Public Function GetData() As Object Implements IReportFormHandler.GetData
        Return Sales.GetSales()
    End Function

    Public Function GetDetailFieldsList() As IList Implements IReportFormHandler.GetDetailFieldsList
        Return GlobalCache.Instance.GetSaleDetailFieldList(False)
    End Function

    Public Function GetLayoutName() As String Implements IReportFormHandler.GetLayoutName
        Return "Sales"
    End Function

    Public Function GetNewReportName() As String Implements IReportFormHandler.GetNewReportName
        Return "sales"
    End Function

    Public ReadOnly Property TableName As String Implements IReportFormHandler.TableName
        Get
            Return "Sales"
        End Get
    End Property

End Class
