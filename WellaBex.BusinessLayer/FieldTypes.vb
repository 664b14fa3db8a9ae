Imports WellaBex.DAL

''' <summary>
''' The custom field types that the grid's query rewriting (ClarityGridDataContext) tests for.
''' </summary>
Public NotInheritable Class FieldTypes

    Private Sub New()
    End Sub

    Public Const tfText As DatabaseFieldTypes = DatabaseFieldTypes.Text
    ''' <summary>
    ''' A multi-select drop-down field: its values are stored one per line.
    ''' </summary>
    Public Const tfMultiSelectList As DatabaseFieldTypes = DatabaseFieldTypes.DropDownMultiSelect

End Class
