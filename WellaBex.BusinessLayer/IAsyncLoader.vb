''' <summary>
''' Loaders fetch an object keyed by the parent business object's Id. The default value comes either
''' from a fixed value or from a function of Parent.Id. IsDirty and CslaTransition expose the loaded
''' Data. AsyncLoaderSub skips loading when the parent is new and sets its data directly to an empty
''' collection initialised with the parent's Id. It also falls back to such an empty collection
''' whenever no other default is produced.
''' </summary>
<Serializable()> _
Public Class AsyncLoader(Of T As {Class, ICslaTransition})
    Inherits AsyncLoader(Of T, Guid)
    Implements IAsyncLoaderCsla

    ''' <summary>
    ''' Set only by the first constructor; when Nothing, CreateDefaultValue yields Nothing.
    ''' </summary>
    Private _defaultValueFunc As Converter(Of Guid, T)

    Public Sub New(ByVal parent As IBusinessObject, ByVal DefaultValue As Converter(Of Guid, T), ByVal initializer As Converter(Of Guid, T))
        ' Chains with no fixed default and no batch initializer, then stores the function so the
        ' default is computed later from Parent.Id.
        MyClass.New(parent, CType(Nothing, T), initializer, CType(Nothing, Converter(Of Guid(), T())))
        _defaultValueFunc = DefaultValue
    End Sub

    Public Sub New(ByVal parent As IBusinessObject, ByVal DefaultValue As T, ByVal initializer As Converter(Of Guid, T))
        MyClass.New(parent, DefaultValue, initializer, CType(Nothing, Converter(Of Guid(), T())))
    End Sub

    Public Sub New(ByVal parent As IBusinessObject, ByVal DefaultValue As T, ByVal initializer As Converter(Of Guid, T), ByVal batchInitializer As Converter(Of Guid(), T()))
        MyBase.New(parent, DefaultValue, initializer, batchInitializer)
    End Sub

    Protected Overrides Function CreateDefaultValue() As T
        If _defaultValueFunc IsNot Nothing Then
            ' Evaluated on each call, so it uses the parent's current Id.
            Return _defaultValueFunc(Parent.Id)
        Else
            Return Nothing
        End If
    End Function

    Protected Overrides Function InputData() As Guid
        ' With no parent, the loader keys on Guid.Empty rather than failing.
        Return If(Parent Is Nothing, Guid.Empty, Parent.Id)
    End Function

    ''' <summary>
    ''' An uninitialised loader, or one holding Nothing, reports clean.
    ''' </summary>
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return Me.Initialized AndAlso Me.Data IsNot Nothing AndAlso Me.Data.IsDirty
        End Get
    End Property

    Public ReadOnly Property CslaTransition As ICslaTransition Implements IAsyncLoaderCsla.CslaTransition
        Get
            Return Me.Data
        End Get
    End Property
End Class

<Serializable()> _
Public Class AsyncLoaderSub(Of T As {CslaSubObjectCollectionBase(Of T, C), ICslaTransition, New}, C As {Class, Csla.Core.IEditableBusinessObject, IClaritySaveable})
    Inherits AsyncLoader(Of T)

    Private _cslaParent As ICslaTransition

    Public Sub New(ByVal parent As IBusinessObject, ByVal DefaultValue As Converter(Of Guid, T), ByVal initializer As Converter(Of Guid, T))
        MyBase.New(parent, DefaultValue, initializer)
        ' DirectCast throws if the parent does not implement ICslaTransition, so construction
        ' fails early rather than in AttemptDirectSet.
        _cslaParent = DirectCast(parent, ICslaTransition)
    End Sub

    Protected Overrides Function AttemptDirectSet(ByRef _data As T) As Boolean
        ' A new parent has nothing stored to load, so the data is set to an empty collection and
        ' True reports the direct set; False leaves loading to the base class.
        If _cslaParent.IsNew Then
            _data = CreateEmpty()
            Return True
        Else
            Return False
        End If
    End Function

    Private Function CreateEmpty() As T
        Dim emptyItem = Activator.CreateInstance(Of T)()
        emptyItem.Init(Parent.Id, True)
        Return emptyItem
    End Function

    Protected Overrides Function CreateDefaultValue() As T
        ' If() coalesces: when no default function exists or it returns Nothing, a fresh empty
        ' collection is used instead.
        Return If(MyBase.CreateDefaultValue(), CreateEmpty())
    End Function


End Class
