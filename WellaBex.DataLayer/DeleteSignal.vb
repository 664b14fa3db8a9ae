''' <summary>
''' Pairs an object id with its deletion time and exposes the id through IHasId.
''' </summary>
Public Structure DeleteSignal
    Implements IHasId

    Public Property Id As Guid

    Private ReadOnly Property HasId_Id() As Guid Implements WellaBex.IHasId.Id
        Get
            Return Id
        End Get
    End Property

    Public Property DeletedOn As DateTime
End Structure
