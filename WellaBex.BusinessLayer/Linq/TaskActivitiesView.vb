' Maps rows of the database view dbo.TaskActivitiesView onto objects for LINQ to SQL in the same
' way as ContactActivitiesView. Attributes pair each property with a view column, and Storage
' points LINQ to SQL at the private field it fills when it materializes a row. Setters store a
' value only when it differs from the current one. The conditional compilation test reduces to 1 =
' 1 and is always true. None of the mapped columns is marked as a primary key, and no setter
' raises change notifications.
#If 01 - 0 = 01 Then

Imports System.Data.Linq.Mapping
Imports System.Data.Linq

Namespace Linq

    <Table(Name:="dbo.TaskActivitiesView")> _
    Partial Public Class TaskActivitiesView

#Region " Properties "

        ''' <summary>
        ''' TaskID is a non-null Guid; like the other Guid fields, it holds Guid.Empty until a row
        ''' is loaded or a value is set.
        ''' </summary>
        Private _TaskID As System.Guid
        <Column(Storage:="_TaskID", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property TaskID() As System.Guid
            Get
                Return Me._TaskID
            End Get
            Set(ByVal value As System.Guid)
                ' Guid = compares by value, so setting the same TaskID again skips the assignment.
                If Not (Me._TaskID = value) Then
                    Me._TaskID = value
                End If
            End Set
        End Property

        Private _Description As String
        ''' <summary>
        ''' Description and ActionType are the only string columns here declared NOT NULL;
        ''' CanBeNull:=False tells LINQ to SQL so, though the setter still accepts Nothing.
        ''' </summary>
        <Column(Storage:="_Description", DbType:="NVarChar(256) NOT NULL", CanBeNull:=False)> _
       Public Property Description() As String
            Get
                Return Me._Description
            End Get
            Set(ByVal value As String)
                ' Ordinal, case-sensitive comparison: "fix" over "Fix" is stored as a change, and
                ' "Fix" over "Fix" is skipped; Nothing on either side is handled without an
                ' exception.
                If String.Equals(Me._Description, value) = False Then
                    Me._Description = value
                End If
            End Set
        End Property

        Private _ActiveDate As System.Nullable(Of Date)
        <Column(Storage:="_ActiveDate", DbType:="DateTime")> _
       Public Property ActiveDate() As System.Nullable(Of Date)
            Get
                Return Me._ActiveDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                ' Two empty values or two equal dates compare equal and skip the store, while a
                ' date over Nothing, or Nothing over a date, is stored.
                If Me._ActiveDate.Equals(value) = False Then
                    Me._ActiveDate = value
                End If
            End Set
        End Property

        Private _Completed As Boolean
        ''' <summary>
        ''' Bit NOT NULL maps to a plain Boolean that defaults to False on a new object.
        ''' </summary>
        <Column(Storage:="_Completed", DbType:="Bit NOT NULL")> _
       Public Property Completed() As Boolean
            Get
                Return Me._Completed
            End Get
            Set(ByVal value As Boolean)
                If Not (Me._Completed = value) Then
                    Me._Completed = value
                End If
            End Set
        End Property

        Private _CompletionDate As System.Nullable(Of Date)
        ''' <summary>
        ''' Nothing links this value to Completed; a row can carry Completed True with an empty
        ''' CompletionDate, or the reverse.
        ''' </summary>
        <Column(Storage:="_CompletionDate", DbType:="DateTime")> _
       Public Property CompletionDate() As System.Nullable(Of Date)
            Get
                Return Me._CompletionDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._CompletionDate.Equals(value) = False Then
                    Me._CompletionDate = value
                End If
            End Set
        End Property

        Private _DueDate As System.Nullable(Of Date)
        ''' <summary>
        ''' No order is enforced among DueDate, ActiveDate and CompletionDate; any of them may be
        ''' Nothing or earlier than another.
        ''' </summary>
        <Column(Storage:="_DueDate", DbType:="DateTime")> _
       Public Property DueDate() As System.Nullable(Of Date)
            Get
                Return Me._DueDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._DueDate.Equals(value) = False Then
                    Me._DueDate = value
                End If
            End Set
        End Property

        Private _Priority As System.Int32
        ''' <summary>
        ''' Int NOT NULL maps to Int32, which is 0 on a new object; no range is checked, so negative
        ''' values are accepted.
        ''' </summary>
        <Column(Storage:="_Priority", DbType:="Int NOT NULL")> _
       Public Property Priority() As System.Int32
            Get
                Return Me._Priority
            End Get
            Set(ByVal value As System.Int32)
                ' Integer comparison: setting 3 over 3 skips the store, and 3 over 0 stores it.
                If Not (Me._Priority = value) Then
                    Me._Priority = value
                End If
            End Set
        End Property

        Private _Ownership As String
        ''' <summary>
        ''' Nullable NVarChar(16); the setter does not enforce the 16-character limit, and Nothing
        ''' stands for NULL.
        ''' </summary>
        <Column(Storage:="_Ownership", DbType:="NVarChar(16)")> _
       Public Property Ownership() As String
            Get
                Return Me._Ownership
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._Ownership, value) = False Then
                    Me._Ownership = value
                End If
            End Set
        End Property

        Private _TypeOf As String
        ''' <summary>
        ''' Bracketed because TypeOf is a Visual Basic keyword; the column has the same name and
        ''' type as in ContactActivitiesView.
        ''' </summary>
        <Column(Storage:="_TypeOf", DbType:="NVarChar(16)")> _
       Public Property [TypeOf]() As String
            Get
                Return Me._TypeOf
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._TypeOf, value) = False Then
                    Me._TypeOf = value
                End If
            End Set
        End Property

        Private _ActionType As String
        ''' <summary>
        ''' NVarChar(64) NOT NULL, handled like Description: it may not be NULL in the view, but the
        ''' setter performs no check.
        ''' </summary>
        <Column(Storage:="_ActionType", DbType:="NVarChar(64) NOT NULL", CanBeNull:=False)> _
       Public Property ActionType() As String
            Get
                Return Me._ActionType
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ActionType, value) = False Then
                    Me._ActionType = value
                End If
            End Set
        End Property

        Private _AccountID As System.Guid
        ''' <summary>
        ''' AccountID, AddressID and ContactID are all non-null Guids here, unlike ScheduleID and
        ''' OwnerID, which may be empty.
        ''' </summary>
        <Column(Storage:="_AccountID", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property AccountID() As System.Guid
            Get
                Return Me._AccountID
            End Get
            Set(ByVal value As System.Guid)
                If Not (Me._AccountID = value) Then
                    Me._AccountID = value
                End If
            End Set
        End Property

        Private _AddressID As System.Guid
        <Column(Storage:="_AddressID", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property AddressID() As System.Guid
            Get
                Return Me._AddressID
            End Get
            Set(ByVal value As System.Guid)
                If Not (Me._AddressID = value) Then
                    Me._AddressID = value
                End If
            End Set
        End Property

        Private _ContactID As System.Guid
        ''' <summary>
        ''' Same column name and type as ContactID in ContactActivitiesView, so queries can join the
        ''' two views on it; nothing here requires that a matching row exists.
        ''' </summary>
        <Column(Storage:="_ContactID", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property ContactID() As System.Guid
            Get
                Return Me._ContactID
            End Get
            Set(ByVal value As System.Guid)
                If Not (Me._ContactID = value) Then
                    Me._ContactID = value
                End If
            End Set
        End Property

        Private _ScheduleID As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' Nullable Guid; HasValue is False when the view column is NULL.
        ''' </summary>
        <Column(Storage:="_ScheduleID", DbType:="UniqueIdentifier")> _
       Public Property ScheduleID() As System.Nullable(Of System.Guid)
            Get
                Return Me._ScheduleID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If Me._ScheduleID.Equals(value) = False Then
                    Me._ScheduleID = value
                End If
            End Set
        End Property

        Private _Note As String
        ''' <summary>
        ''' NVarChar(MAX) column, stored as an unbounded String; ordinal comparison decides whether
        ''' the setter stores a new value.
        ''' </summary>
        <Column(Storage:="_Note", DbType:="NVarChar(MAX)")> _
       Public Property Note() As String
            Get
                Return Me._Note
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._Note, value) = False Then
                    Me._Note = value
                End If
            End Set
        End Property

        Private _OwnerID As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' Nullable Guid for a column that allows NULL; Nothing over Nothing is treated as no
        ''' change.
        ''' </summary>
        <Column(Storage:="_OwnerID", DbType:="UniqueIdentifier")> _
       Public Property OwnerID() As System.Nullable(Of System.Guid)
            Get
                Return Me._OwnerID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If Me._OwnerID.Equals(value) = False Then
                    Me._OwnerID = value
                End If
            End Set
        End Property

        Private _CreationDate As System.Nullable(Of Date)
        ''' <summary>
        ''' Nullable DateTime with the same 1753 to 9999 range and roughly 3 ms precision as the
        ''' other date columns.
        ''' </summary>
        <Column(Storage:="_CreationDate", DbType:="DateTime")> _
       Public Property CreationDate() As System.Nullable(Of Date)
            Get
                Return Me._CreationDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._CreationDate.Equals(value) = False Then
                    Me._CreationDate = value
                End If
            End Set
        End Property

        Private _LastEditDate As System.Nullable(Of Date)
        ''' <summary>
        ''' Set only by the caller or by loading; no code here refreshes it when another property
        ''' changes.
        ''' </summary>
        <Column(Storage:="_LastEditDate", DbType:="DateTime")> _
       Public Property LastEditDate() As System.Nullable(Of Date)
            Get
                Return Me._LastEditDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._LastEditDate.Equals(value) = False Then
                    Me._LastEditDate = value
                End If
            End Set
        End Property

        Private _DetailsStamp As System.Nullable(Of Date)
        ''' <summary>
        ''' DetailsStamp appears in this view but not in ContactActivitiesView; it follows the same
        ''' Nullable Equals check.
        ''' </summary>
        <Column(Storage:="_DetailsStamp", DbType:="DateTime")> _
       Public Property DetailsStamp() As System.Nullable(Of Date)
            Get
                Return Me._DetailsStamp
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                ' Stored only when the new value differs, so reassigning an equal value leaves the
                ' field unchanged.
                If Me._DetailsStamp.Equals(value) = False Then
                    Me._DetailsStamp = value
                End If
            End Set
        End Property

#End Region

    End Class


End Namespace

#End If
