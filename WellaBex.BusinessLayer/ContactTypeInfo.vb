' Read-only contact type records, and a read-only list of them, both loaded through the CSLA data
' portal from TContactTypes readers. A single ContactTypeInfo is fetched by id through the nested
' Criteria. ContactTypeList loads either every row or the rows for one contact, and builds each
' item with the Friend reader constructor, so every row is mapped by the same FetchObject. The
' list keeps a Guid lookup that it builds on first use and drops when the list resets. Both types
' offer SameAs for a field-by-field comparison.
Imports System.ComponentModel
Imports Csla
Imports WellaBex.DataLayer
Imports Csla.Data

<Serializable()>  _
Public Class ContactTypeInfo
    Inherits ReadOnlyBase(Of ContactTypeInfo)
    Implements WellaBex.IHasId, IFormattable, IOrderedSelection

    Private _contactTypeId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True

    'Used to determine if is it the same ContactTypeInfo has the passed in info
    Public Function SameAs(ByVal info As ContactTypeInfo) As Boolean
        If info.Description <> Description OrElse _
            info.Enabled <> Enabled OrElse _
            info.Name <> Name OrElse _
            info.Order <> Order OrElse _
            info.Id <> Id Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Marks this property as the primary key and an identity column for designers that bind
    ''' through DataObjectField metadata.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ContactTypeId() As Guid
        Get
            Return _contactTypeId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IOrderedSelection.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Order() As Integer Implements IOrderedSelection.Order
        Get
            Return _order
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean Implements IOrderedSelection.Enabled
        Get
            Return _enabled
        End Get
    End Property

    ''' <summary>
    ''' Gives CSLA the contact type Guid as the object's identity, read through the private Id
    ''' property.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return Id
    End Function

    ''' <summary>
    ''' The data portal creates the instance before calling DataPortal_Fetch, so this private
    ''' constructor must exist.
    ''' </summary>
    Private Sub New()
        ' prevent direct creation
    End Sub

    Friend Sub New(ByVal reader As Csla.Data.SafeDataReader)
        FetchObject(reader)
    End Sub

#Region " Static Factory Methods "
    Friend Shared Function GetContactTypeInfo(ByVal contactTypeId As Guid) As ContactTypeInfo
        ' An empty Guid is rejected here, before any database call is made.
        If contactTypeId.Equals(Guid.Empty) Then
            Throw New ArgumentException("contactTypeId")
        End If
        Return DataPortal.Fetch(Of ContactTypeInfo)(New Criteria(contactTypeId))
    End Function
#End Region

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As New SafeExclusiveDataReader(TContactTypes.SelectOne(criteria.ContactTypeId))
            ' Only the first row is read and mapped. The Using block disposes the reader
            ' afterwards.
            reader.Read()
            FetchObject(reader)
        End Using
    End Sub

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _contactTypeId = dr.GetGuid("ContactTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' The column is read as a 16-bit integer and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
    End Sub

    ''' <summary>
    ''' Private, so Id can only be reached through IHasId or inside this class.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements WellaBex.IHasId.Id
        Get
            Return _contactTypeId
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _name
    End Function

    ''' <summary>
    ''' Ignores both the format and the provider, so every formatted output, such as
    ''' String.Format("{0:G}", info), still yields the name.
    ''' </summary>
    Private Overloads Function ToString(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements IFormattable.ToString
        Return _name
    End Function

#Region " Criteria "

    <Serializable()> _
    Private Class Criteria
        Public ContactTypeId As Guid

        Public Sub New(ByVal contacttypeId As Guid)
            Me.ContactTypeId = contacttypeId
        End Sub
    End Class

#End Region

End Class

<Serializable()> _
Public Class ContactTypeList
    Inherits CslaReadOnlyCollection(Of ContactTypeList, ContactTypeInfo)

    ''' <summary>
    ''' Excluded from undo snapshots and from serialization, so a copy that crosses the data portal
    ''' starts with Nothing and rebuilds the index on its first Item lookup.
    ''' </summary>
    <NotUndoable()> <NonSerialized()> Private dictIndexer As Generic.Dictionary(Of Guid, ContactTypeInfo)

    'Used to determine is ContactTypeList contains the same ContactTypeInfos
    Public Function SameAs(ByVal l As ContactTypeList) As Boolean
        ' The count check runs first, which lets the dictionary pass only look for items missing
        ' from l. For example, with 3 items on each side and one id absent from l, the loop
        ' returns False. ToDictionary throws if l holds the same ContactTypeId twice.
        If Count <> l.Count Then
            Return False
        End If

        Dim dict As Generic.Dictionary(Of Guid, ContactTypeInfo) = l.ToDictionary(Function(x) x.ContactTypeId)

        For Each info As ContactTypeInfo In Me
            If Not dict.ContainsKey(info.ContactTypeId) OrElse Not dict(info.ContactTypeId).SameAs(info) Then
                Return False
            End If
        Next
        Return True
    End Function

    Protected Overrides Sub OnListChanged(ByVal e As System.ComponentModel.ListChangedEventArgs)
        ' VB Case branches don't fall through, so ItemAdded and ItemDeleted run nothing here, and
        ' only a Reset clears the cached index.
        Select Case e.ListChangedType
            Case ListChangedType.ItemAdded
            Case ListChangedType.ItemDeleted
            Case ListChangedType.Reset
                dictIndexer = Nothing
        End Select
        MyBase.OnListChanged(e)
    End Sub

    ''' <summary>
    ''' Builds the index from the current items on first use. A repeated id keeps the last item, and
    ''' an unknown id returns Nothing instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal id As Guid) As ContactTypeInfo
        Get
            If dictIndexer Is Nothing Then
                dictIndexer = New Generic.Dictionary(Of Guid, ContactTypeInfo)
                Dim info As ContactTypeInfo
                For Each info In Me
                    dictIndexer(info.ContactTypeId) = info
                Next
            End If
            If dictIndexer.ContainsKey(id) Then
                Return dictIndexer(id)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub New()
        ' must be created through factory methods
    End Sub

    Private Sub New(ByVal list As Generic.IList(Of ContactTypeInfo))
        ' The list is opened for writing only while the given items are copied in, then locked
        ' again.
        IsReadOnly = False
        Dim info As ContactTypeInfo
        For Each info In list
            Add(info)
        Next
        IsReadOnly = True
    End Sub

#Region " Factory Methods "

    Public Shared Function GetContactTypeList() As ContactTypeList
        ' A Nothing criteria makes the data portal pick the DataPortal_Fetch(Object) overload,
        ' while ContactCriteria picks the per-contact overload.
        Return DataPortal.Fetch(Of ContactTypeList)(Nothing)
    End Function

    Public Shared Function GetContactTypeListForContact(ByVal contactId As Guid) As ContactTypeList
        Return DataPortal.Fetch(Of ContactTypeList)(New ContactCriteria(contactId))
    End Function


#End Region

#Region " Data Access "

    ' Retrieves a ContactTypeInfo ReadOnlyList object using 
    ' a hand-opened Connection object for the 'n'-Tier transport
    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        Using dr As New SafeExclusiveDataReader(TContactTypes.SelectAll())
            Fetch(dr)
        End Using
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As ContactCriteria)
        Using dr As New SafeExclusiveDataReader(TContactTypes.SelectAllForContact(criteria.ContactId))
            Fetch(dr)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        ' Rows are added in reader order between StartFetch and EndFetch, each one mapped by the
        ' Friend ContactTypeInfo constructor.
        StartFetch()
        While reader.Read()
            Add(New ContactTypeInfo(reader))
        End While
        EndFetch()
    End Sub

#End Region

#Region " Criteria "
    <Serializable()> _
    Private Class ContactCriteria
        Public ContactId As Guid

        Public Sub New(ByVal contactId As Guid)
            Me.ContactId = contactId
        End Sub
    End Class


#End Region

End Class
