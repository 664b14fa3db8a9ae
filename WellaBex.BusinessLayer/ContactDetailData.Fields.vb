Imports WellaBex.DataLayer

''' <summary>
''' The state a contact's detail value keeps: its row, the definition of its field and its loading
''' state.
''' </summary>
Partial Public Class ContactDetailData

    ''' <summary>
    ''' The ContactDetailData row (a structure, so it is changed in place through this field).
    ''' </summary>
    Private _dbData As TContactDetailData
    Private _fieldName As String = String.Empty
    Private _fieldType As String = String.Empty
    Private _fieldFormat As String = String.Empty
    Private _fieldDropDownValues As String = String.Empty
    Private _sortOrder As Integer
    Private _enabled As Boolean
    Private _creationDate As Date
    Private _lastEditDate As Date
    Private _isLoading As Boolean
    ''' <summary>
    ''' The text LegacyData shows while the value is loading.
    ''' </summary>
    Private _loadingData As String

    Partial Protected Class Criteria
        Public ContactDetailDataFieldId As Guid
    End Class

    Partial Protected Class RootCriteria
        Public ContactId As Guid
        Public ContactDetailFieldId As Guid
    End Class

End Class
