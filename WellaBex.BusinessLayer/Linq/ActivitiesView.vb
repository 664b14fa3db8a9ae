' Maps rows of the dbo.ActivitiesView view for LINQ to SQL. Each row is flattened into one read
' shape: an activity with its type name, the contact's names and contact details, the account name
' and address, and owner names. No member is marked as primary key and the class raises no change
' events, so a DataContext can query it but cannot insert, update or delete through it. Each
' property is a field behind a column mapping; its setter compares and stores and does nothing
' else.
Namespace Linq

''' <summary>
''' Unlike the table classes, this one is not Partial and implements neither notification interface,
''' so no change tracking hooks into its setters.
''' </summary>
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.ActivitiesView")>  _
Public Class ActivitiesView
	
	Private _ActivityId As System.Guid
	
	Private _ContactId As System.Nullable(Of System.Guid)
	
	Private _ActivityTypeId As System.Nullable(Of System.Guid)
	
	Private _Description As String
	
	Private _Notes As String
	
	Private _StartDate As System.Nullable(Of Date)
	
	Private _CompletedDate As System.Nullable(Of Date)
	
	Private _Status As String
	
	Private _LastEditDate As System.Nullable(Of Date)
	
	Private _CreationDate As System.Nullable(Of Date)

    Private _UsedCoord As String

    Private _SourceObjectID As System.Nullable(Of Guid)

    Private _SourceObjectTypeID As System.Nullable(Of Guid)

    Private _CaseID As System.Nullable(Of Guid)

    Private _ActivityTypeName As String

	Private _FirstName As String
	
	Private _LastName As String
	
	Private _FullName As String
	
	Private _ListName As String
	
	Private _AccountName As String
	
	Private _Phone As String
	
	Private _Mobile As String
	
	Private _Email As String
	
	Private _AccountId As System.Nullable(Of System.Guid)

    Private _Address2 As String

    Private _Address1 As String

    Private _City As String

    Private _State As String

    Private _ZipCode As String

    ''' <summary>
    ''' Declared as Guid?, which is the same type as the Nullable(Of Guid) used by the other id
    ''' fields.
    ''' </summary>
    Private _MVOwnerID As Guid?

    Private _OwnerName As String

    Private _MVOwnerName As String

	''' <summary>
	''' Nothing is set here, so until the context fills the object every nullable field and string
	''' is Nothing and ActivityId is the default Guid.
	''' </summary>
	Public Sub New()
		MyBase.New
	End Sub
	
	''' <summary>
	''' ActivityId is declared NOT NULL but carries no IsPrimaryKey, so LINQ to SQL has no identity
	''' key for these rows; that is why they can be read but not written back.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ActivityId", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property ActivityId() As System.Guid
		Get
			Return Me._ActivityId
		End Get
		Set
			' The comparison only skips storing an equal value; with no events to raise, both
			' paths leave the same state.
			If ((Me._ActivityId = value)  _
						= false) Then
				Me._ActivityId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' ContactId and ActivityTypeId are nullable, so an activity with no contact or no type still
	''' maps, and a NULL column becomes Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactId", DbType:="UniqueIdentifier")>  _
	Public Property ContactId() As System.Nullable(Of System.Guid)
		Get
			Return Me._ContactId
		End Get
		Set
			' Nullable.Equals treats Nothing and Nothing as equal, and Nothing as unequal to any
			' Guid, so only a real change is stored.
			If (Me._ContactId.Equals(value) = false) Then
				Me._ContactId = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ActivityTypeId", DbType:="UniqueIdentifier")>  _
	Public Property ActivityTypeId() As System.Nullable(Of System.Guid)
		Get
			Return Me._ActivityTypeId
		End Get
		Set
			If (Me._ActivityTypeId.Equals(value) = false) Then
				Me._ActivityTypeId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Declared as a non-null column of up to 128 characters; the setter enforces neither rule, so
	''' any string or Nothing is kept as given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(128) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			Return Me._Description
		End Get
		Set
			' Ordinal, case-sensitive comparison: "Call" and "call" count as different, and
			' Nothing equals only Nothing.
			If (String.Equals(Me._Description, value) = false) Then
				Me._Description = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Notes", DbType:="NVarChar(MAX)")>  _
	Public Property Notes() As String
		Get
			Return Me._Notes
		End Get
		Set
			If (String.Equals(Me._Notes, value) = false) Then
				Me._Notes = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StartDate", DbType:="DateTime")>  _
	Public Property StartDate() As System.Nullable(Of Date)
		Get
			Return Me._StartDate
		End Get
		Set
			If (Me._StartDate.Equals(value) = false) Then
				Me._StartDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompletedDate", DbType:="DateTime")>  _
	Public Property CompletedDate() As System.Nullable(Of Date)
		Get
			Return Me._CompletedDate
		End Get
		Set
			If (Me._CompletedDate.Equals(value) = false) Then
				Me._CompletedDate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Free text of up to 20 characters; no set of allowed values is checked here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Status", DbType:="NVarChar(20)")>  _
	Public Property Status() As String
		Get
			Return Me._Status
		End Get
		Set
			If (String.Equals(Me._Status, value) = false) Then
				Me._Status = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastEditDate", DbType:="DateTime")>  _
	Public Property LastEditDate() As System.Nullable(Of Date)
		Get
			Return Me._LastEditDate
		End Get
		Set
			If (Me._LastEditDate.Equals(value) = false) Then
				Me._LastEditDate = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			Return Me._CreationDate
		End Get
		Set
			If (Me._CreationDate.Equals(value) = false) Then
				Me._CreationDate = value
			End If
		End Set
	End Property

    ''' <summary>
    ''' Held as text of up to 255 characters; nothing here parses or checks its content.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_UsedCoord", DbType:="NVarChar(255)")>  _
    Public Property UsedCoord() As String
        Get
            Return Me._UsedCoord
        End Get
        Set
            If (String.Equals(Me._UsedCoord, value) = false) Then
                Me._UsedCoord = value
            End If
        End Set
    End Property
	
	''' <summary>
	''' SourceObjectID and SourceObjectTypeID are separate nullable GUIDs; nothing here requires one
	''' to be set when the other is.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SourceObjectID", DbType:="UniqueIdentifier")>  _
	Public Property SourceObjectID() As System.Nullable(Of System.Guid)
		Get
			Return Me._SourceObjectID
		End Get
		Set
			If (Me._SourceObjectID.Equals(value) = false) Then
				Me._SourceObjectID = value
			End If
		End Set
	End Property
	
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SourceObjectTypeID", DbType:="UniqueIdentifier")>  _
	Public Property SourceObjectTypeID() As System.Nullable(Of System.Guid)
		Get
			Return Me._SourceObjectTypeID
		End Get
		Set
			If (Me._SourceObjectTypeID.Equals(value) = false) Then
				Me._SourceObjectTypeID = value
			End If
		End Set
	End Property

    ''' <summary>
    ''' Nothing when the view row carries no value; changing it here affects only this object.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CaseID", DbType:="UniqueIdentifier")>  _
    Public Property CaseID() As System.Nullable(Of System.Guid)
        Get
            Return Me._CaseID
        End Get
        Set
            If (Me._CaseID.Equals(value) = false) Then
                Me._CaseID = value
            End If
        End Set
    End Property
	
	''' <summary>
	''' Declared NOT NULL even though ActivityTypeId may be NULL; the class itself checks neither.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ActivityTypeName", DbType:="NVarChar(32) NOT NULL", CanBeNull:=false)>  _
	Public Property ActivityTypeName() As String
		Get
			Return Me._ActivityTypeName
		End Get
		Set
			If (String.Equals(Me._ActivityTypeName, value) = false) Then
				Me._ActivityTypeName = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' FirstName, LastName and FullName are three independent columns. FullName is not built from
	''' the other two here, so changing one leaves the others as they were.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FirstName", DbType:="NVarChar(32)")>  _
	Public Property FirstName() As String
		Get
			Return Me._FirstName
		End Get
		Set
			If (String.Equals(Me._FirstName, value) = false) Then
				Me._FirstName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastName", DbType:="NVarChar(64)")>  _
	Public Property LastName() As String
		Get
			Return Me._LastName
		End Get
		Set
			If (String.Equals(Me._LastName, value) = false) Then
				Me._LastName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FullName", DbType:="NVarChar(255)")>  _
	Public Property FullName() As String
		Get
			Return Me._FullName
		End Get
		Set
			If (String.Equals(Me._FullName, value) = false) Then
				Me._FullName = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Another independent text column of up to 255 characters.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ListName", DbType:="NVarChar(255)")>  _
	Public Property ListName() As String
		Get
			Return Me._ListName
		End Get
		Set
			If (String.Equals(Me._ListName, value) = false) Then
				Me._ListName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountName", DbType:="NVarChar(64)")>  _
	Public Property AccountName() As String
		Get
			Return Me._AccountName
		End Get
		Set
			If (String.Equals(Me._AccountName, value) = false) Then
				Me._AccountName = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Phone", DbType:="NVarChar(32)")>  _
	Public Property Phone() As String
		Get
			Return Me._Phone
		End Get
		Set
			If (String.Equals(Me._Phone, value) = false) Then
				Me._Phone = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Mobile", DbType:="NVarChar(32)")>  _
	Public Property Mobile() As String
		Get
			Return Me._Mobile
		End Get
		Set
			If (String.Equals(Me._Mobile, value) = false) Then
				Me._Mobile = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Email", DbType:="NVarChar(128)")>  _
	Public Property Email() As String
		Get
			Return Me._Email
		End Get
		Set
			If (String.Equals(Me._Email, value) = false) Then
				Me._Email = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' AccountId is nullable here, unlike the NOT NULL AccountId of the account link classes, so an
	''' activity row with no account yields Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountId", DbType:="UniqueIdentifier")>  _
	Public Property AccountId() As System.Nullable(Of System.Guid)
		Get
			Return Me._AccountId
		End Get
		Set
			If (Me._AccountId.Equals(value) = False) Then
				Me._AccountId = value
			End If
		End Set
    End Property

    ''' <summary>
    ''' The address columns from here through ZipCode are plain text with declared lengths. A longer
    ''' string is held in memory unchanged, because no length is enforced.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address2", DbType:="NVarChar(64)")>
    Public Property Address2() As String
        Get
            Return Me._Address2
        End Get
        Set
            If (String.Equals(Me._Address2, value) = False) Then
                Me._Address2 = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address1", DbType:="NVarChar(64)")>
    Public Property Address1() As String
        Get
            Return Me._Address1
        End Get
        Set
            If (String.Equals(Me._Address1, value) = False) Then
                Me._Address1 = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_City", DbType:="NVarChar(64)")>
    Public Property City() As String
        Get
            Return Me._City
        End Get
        Set
            If (String.Equals(Me._City, value) = False) Then
                Me._City = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_State", DbType:="NVarChar(32)")>
    Public Property State() As String
        Get
            Return Me._State
        End Get
        Set
            If (String.Equals(Me._State, value) = False) Then
                Me._State = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as text of up to 10 characters, so leading zeros survive; no format is checked.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ZipCode", DbType:="NVarChar(10)")>
    Public Property ZipCode() As String
        Get
            Return Me._ZipCode
        End Get
        Set
            If (String.Equals(Me._ZipCode, value) = False) Then
                Me._ZipCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MVOwnerID", DbType:="UniqueIdentifier")>
    Public Property MVOwnerID() As Guid?
        Get
            Return Me._MVOwnerID
        End Get
        Set
            ' Guid? compared with Nullable.Equals: setting Nothing over Nothing, or the same Guid
            ' again, stores nothing new.
            If (Me._MVOwnerID.Equals(value) = False) Then
                Me._MVOwnerID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' OwnerName and MVOwnerName are two independent columns of the same declared length; neither
    ''' is derived from MVOwnerID here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OwnerName", DbType:="NVarChar(97)")>
    Public Property OwnerName() As String
        Get
            Return Me._OwnerName
        End Get
        Set
            If (String.Equals(Me._OwnerName, value) = False) Then
                Me._OwnerName = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_MVOwnerName", DbType:="NVarChar(97)")>
    Public Property MVOwnerName() As String
        Get
            Return Me._MVOwnerName
        End Get
        Set
            ' As in every setter of this class, an unequal value is stored without raising any
            ' event, so nothing bound to this object is told about the change.
            If (String.Equals(Me._MVOwnerName, value) = False) Then
                Me._MVOwnerName = value
            End If
        End Set
    End Property

End Class

End Namespace
