' Supplies the pipeline report form through IReportFormHandler with opportunity data, the
' opportunity detail field list, and fixed names for the layout, new reports, dataset, table,
' storage folder and window title. No state is held, so members can be called in any order and
' each call rebuilds or repeats its value.
Imports WellaBex.BusinessLayer

Friend Class PipelineReportingHandler
    Implements IReportFormHandler

#Region " Properties "

    Public Function GetData() As Object Implements IReportFormHandler.GetData
        ' Fetches the opportunities on every call, passing an empty string and Guid.Empty; how
        ' those arguments narrow the result is decided inside GetOpportunities.
        Return Opportunities.GetOpportunities("", Guid.Empty)
    End Function

    Public Function GetDetailFieldsList() As System.Collections.IList Implements IReportFormHandler.GetDetailFieldsList
        Return OpportunityDetailFieldList.GetDetailFieldList
    End Function

    Public Function GetLayoutName() As String Implements IReportFormHandler.GetLayoutName
        Return "Opportunities"
    End Function

    Public Function GetNewReportName() As String Implements IReportFormHandler.GetNewReportName
        Return "Pipeline"
    End Function

    Public ReadOnly Property DataSetName() As String Implements IReportFormHandler.DataSetName
        Get
            Return "DataSet"
        End Get
    End Property

    Public ReadOnly Property TableName() As String Implements IReportFormHandler.TableName
        Get
            ' Same text as GetLayoutName returns.
            Return "Opportunities"
        End Get
    End Property

    Public ReadOnly Property FolderName() As String Implements IReportFormHandler.FolderName
        Get
            Return "PipelineReports"
        End Get
    End Property

    Public ReadOnly Property FormText() As String Implements IReportFormHandler.FormText
        Get
            Return "Reporting - Pipeline"
        End Get
    End Property

#End Region


End Class
