Imports WellaBex.CommonData

''' <summary>
''' Provides abstraction of contact access. Prevents using actual contact object.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Structure ContactMoniker
    Implements IContactRefObject

    ''' <summary>
    ''' The default structure value carries Guid.Empty. Only the Id is held, so a moniker never
    ''' carries any contact data.
    ''' </summary>
    Public ID As Guid

    Public Sub New(ByVal contactGuid As Guid)
        Me.ID = contactGuid
    End Sub

    Public ReadOnly Property ContactId() As System.Guid Implements WellaBex.CommonData.IContactRefObject.ContactId
        Get
            Return Me.ID
        End Get
    End Property
End Structure
