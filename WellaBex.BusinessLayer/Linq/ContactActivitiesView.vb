' Maps rows of the database view dbo.ContactActivitiesView onto objects for LINQ to SQL. The Table
' attribute names the source, and each Column attribute ties one property to a view column.
' Storage names the private field that LINQ to SQL fills directly when it loads a row, so the
' setters below do not run during loading. The conditional compilation test evaluates 1 - 0 = 1,
' which is true, so the class is always compiled. Each setter stores a value only when it differs
' from the current one and raises no change event either way.
#If 01 - 0 = 01 Then

Imports System.Data.Linq.Mapping
Imports System.Data.Linq

Namespace Linq

    <Table(Name:="dbo.ContactActivitiesView")> _
    Partial Public Class ContactActivitiesView

#Region " Properties "

        ''' <summary>
        ''' Backing field for ContactID, named by the Storage setting below; on an object built in
        ''' code rather than loaded, it starts as Guid.Empty.
        ''' </summary>
        Private _ContactID As System.Guid
        <Column(Storage:="_ContactID", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property ContactID() As System.Guid
            Get
                Return Me._ContactID
            End Get
            Set(ByVal value As System.Guid)
                ' Guid equality compares the whole value, so assigning the same Guid leaves the
                ' field untouched; AccountID and AddressID use the same pattern.
                If Not (Me._ContactID = value) Then
                    Me._ContactID = value
                End If
            End Set
        End Property

        Private _AccountID As System.Guid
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

        Private _Description As String
        ''' <summary>
        ''' CanBeNull:=False matches the NOT NULL column for LINQ to SQL, but the setter itself does
        ''' not check, so Nothing can still be assigned in code.
        ''' </summary>
        <Column(Storage:="_Description", DbType:="NVarChar(256) NOT NULL", CanBeNull:=False)> _
       Public Property Description() As String
            Get
                Return Me._Description
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals accepts Nothing on either side and compares ordinally
                ' with case, so Nothing over Nothing counts as equal and skips the store, while
                ' "call" over "Call" counts as a change.
                If String.Equals(Me._Description, value) = False Then
                    Me._Description = value
                End If
            End Set
        End Property

        Private _ContactDate As System.Nullable(Of Date)
        ''' <summary>
        ''' SQL DateTime covers the years 1753 to 9999 in steps of roughly 3 ms, so dates read from
        ''' this column carry no finer precision than that.
        ''' </summary>
        <Column(Storage:="_ContactDate", DbType:="DateTime")> _
       Public Property ContactDate() As System.Nullable(Of Date)
            Get
                Return Me._ContactDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                ' Nullable Equals treats two empty values as equal and an empty value as unequal
                ' to any date, so Nothing over Nothing is skipped while a date over Nothing is
                ' stored.
                If Me._ContactDate.Equals(value) = False Then
                    Me._ContactDate = value
                End If
            End Set
        End Property

        Private _Completed As Boolean
        ''' <summary>
        ''' Bit NOT NULL maps to a plain Boolean, which starts False on a new object.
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
        ''' Nothing here ties this date to Completed, so either can be set without the other.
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

        Private _Outcome As String
        ''' <summary>
        ''' Nullable NVarChar(128) column held in a String, so Nothing stands for a database NULL;
        ''' the setter does not check the 128-character limit.
        ''' </summary>
        <Column(Storage:="_Outcome", DbType:="NVarChar(128)")> _
       Public Property Outcome() As String
            Get
                Return Me._Outcome
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._Outcome, value) = False Then
                    Me._Outcome = value
                End If
            End Set
        End Property

        Private _TypeOf As String
        ''' <summary>
        ''' TypeOf is a Visual Basic keyword, so the property name is bracketed to make it usable as
        ''' an identifier.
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
        ''' Second string column declared NOT NULL besides Description; the same CanBeNull and
        ''' ordinal comparison rules apply.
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

        ''' <summary>
        ''' Nullable Guid because the view column allows NULL; changes are detected with the same
        ''' Nullable Equals rules as the dates.
        ''' </summary>
        Private _ScheduleID As System.Nullable(Of System.Guid)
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
        ''' NVarChar(MAX) puts no length cap on the column type.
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
        ''' CreationDate and LastEditDate are plain stored values; neither setter updates the other
        ''' or stamps the current time.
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

#End Region

    End Class


End Namespace

#End If
