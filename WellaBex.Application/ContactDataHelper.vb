Imports WellaBex.BusinessLayer

''' <summary>
''' Loads the business object behind a contact reference of a task row.
''' </summary>
Friend Module ContactDataHelper

    ''' <summary>
    ''' The contact with that id (T is Contact); Nothing for Guid.Empty or an unknown id.
    ''' </summary>
    Public Function GetObject(Of T As Class)(ByVal id As Guid) As T
        If id = Guid.Empty Then
            Return Nothing
        End If
        If GetType(T).IsAssignableFrom(GetType(Contact)) Then
            Return TryCast(Contact.GetContact(id), T)
        End If
        Throw New NotSupportedException("ContactDataHelper loads contacts only, not " & GetType(T).Name & ".")
    End Function

End Module
