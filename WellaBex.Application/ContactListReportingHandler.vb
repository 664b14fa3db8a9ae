' Supplies the fixed settings a report form needs to build a contact-list report, through
' IReportFormHandler. The report name, layout name and table name are all "Contacts". The template
' folder is "ContactListReports". The detail field list comes from GlobalCache, and the data is
' the full contact record set.
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer

Friend Class ContactListReportingHandler
    Implements IReportFormHandler

    Public Function GetNewReportName() As String _
        Implements IReportFormHandler.GetNewReportName
        Return "Contacts"
    End Function

    Public ReadOnly Property TableName As String _
        Implements IReportFormHandler.TableName
        Get
            Return "Contacts"
        End Get
    End Property

    Public Function GetDetailFieldsList() As IList _
        Implements IReportFormHandler.GetDetailFieldsList
        Return GlobalCache.Instance.GetContactDetailFieldList()
    End Function

    Public Function GetData() As Object _
        Implements IReportFormHandler.GetData
        ' Loads contacts with FillRecordParameters.Full and Nothing for both leading arguments.
        ' The result is returned untyped as Object.
        Return Contacts.GetContacts(Nothing, Nothing, FillRecordParameters.Full)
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
            Return "ContactListReports"
        End Get
    End Property

    Public Function GetLayoutName() As String _
        Implements IReportFormHandler.GetLayoutName
        Return "Contacts"
    End Function

    Public ReadOnly Property FormText As String _
        Implements IReportFormHandler.FormText
        Get
            Return "Reporting - Contact List"
        End Get
    End Property

End Class
