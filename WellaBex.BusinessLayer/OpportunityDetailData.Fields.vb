''' <summary>
''' The state an opportunity detail value keeps: its row ids, the field definition it was read
''' with, audit dates and the stamp of its last save.
''' </summary>
Partial Public Class OpportunityDetailData

    Private _detailDataId As Guid
    Private _opportunityId As Guid
    Private _detailFieldId As Guid
    Private _fieldName As String = String.Empty
    Private _fieldType As String = String.Empty
    Private _fieldFormat As String = String.Empty
    Private _fieldDropDownValues As String = String.Empty
    Private _sortOrder As Integer
    Private _enabled As Boolean
    Private _creationDate As Date
    Private _lastEditDate As Date
    ''' <summary>
    ''' The scope stamp of the last save of the owning opportunity.
    ''' </summary>
    Private _detailsStamp As Date

End Class
