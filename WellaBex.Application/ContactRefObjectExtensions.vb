Imports System.Runtime.CompilerServices
Imports WellaBex.CommonData

''' <summary>
''' Which column a grid row's contact reference comes from.
''' </summary>
Public Module ContactRefObjectExtensions

    ''' <summary>
    ''' 0 when the row refers to its contact itself (the row's own contact column); 1 when the row
    ''' is a custom field's value (ICustomFieldRef with a field id), i.e. another contact column.
    ''' </summary>
    <Extension()>
    Public Function GetCustomFieldId(ByVal row As IContactRefObject) As Integer
        Dim fieldRef As ICustomFieldRef = TryCast(row, ICustomFieldRef)
        If fieldRef IsNot Nothing AndAlso fieldRef.FieldId <> Guid.Empty Then Return 1
        Return 0
    End Function

End Module
