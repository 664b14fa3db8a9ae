' Maps one row of dbo.ContactDetailData for LINQ to SQL, identified by its own ContactDetailDataId
' and tied to a contact through ContactId. Besides two Guid columns it carries a required text
' value, optional date and decimal values, notes and three nullable DateTime columns. All setters
' share one pattern: compare with the stored value, and on a change raise PropertyChanging, store
' and raise PropertyChanged with the property's name. The ContactsView association is the only one
' here; assigning it moves the row between parents' DbDetailDatas collections and rewrites
' ContactId, after which a direct ContactId change throws.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq
    <Table(Name:="dbo.ContactDetailData")> _
    Partial Public Class ContactDetailData
        Implements INotifyPropertyChanging, INotifyPropertyChanged
        
        ''' <summary>
        ''' Reused for every PropertyChanging raise in every instance, so the changing event gives
        ''' no property name.
        ''' </summary>
        Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
        
        Private _ContactDetailDataId As Guid
        
        Private _ContactDetailFieldId As Guid
        
        Private _ContactId As Guid
        
        Private _Data As String
        
        Private _DateData As Nullable(Of DateTime)
        
        Private _NumericData As Nullable(Of Decimal)
        
        Private _Notes As String
        
        Private _LastEditDate As Nullable(Of DateTime)
        
        Private _CreationDate As Nullable(Of DateTime)
        
        Private _DetailsStamp As Nullable(Of DateTime)
        ''' <summary>
        ''' Parent contact reference; once it is loaded or assigned, ContactId is kept in step with
        ''' it and can no longer be set directly.
        ''' </summary>
        Private _ContactsView As EntityRef(Of ContactsView)
        
        Public Sub New()
            MyBase.New
            ' Starts the reference unset so the first ContactsView assignment always takes effect,
            ' even if the value is Nothing.
            Me._ContactsView = CType(Nothing,EntityRef(Of ContactsView))
        End Sub
        
        ''' <summary>
        ''' Sole primary key of the row; unlike ContactId it is not tied to any association and has
        ''' no reference check.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactDetailDataId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
        Public Property ContactDetailDataId() As Guid
            Get
                Return Me._ContactDetailDataId
            End Get
            Set
                If ((Me._ContactDetailDataId = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._ContactDetailDataId = value
                    Me.SendPropertyChanged("ContactDetailDataId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Stored as a required Guid column, but no association is mapped for it in this class, so
        ''' no related object is checked or loaded through it.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactDetailFieldId", DbType:="UniqueIdentifier NOT NULL")>  _
        Public Property ContactDetailFieldId() As Guid
            Get
                Return Me._ContactDetailFieldId
            End Get
            Set
                If ((Me._ContactDetailFieldId = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._ContactDetailFieldId = value
                    Me.SendPropertyChanged("ContactDetailFieldId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Foreign key to ContactsView.ContactId; not part of the primary key here.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL")>  _
        Public Property ContactId() As Guid
            Get
                Return Me._ContactId
            End Get
            Set
                If ((Me._ContactId = value)  _
                            = false) Then
                    ' A direct change while the parent reference is set would leave the key and
                    ' the referenced contact disagreeing, so the only way to move the row is to
                    ' assign ContactsView.
                    If Me._ContactsView.HasLoadedOrAssignedValue Then
                        Throw New ForeignKeyReferenceAlreadyHasValueException
                    End If
                    ' Notification precedes the store so a change tracker can capture the old
                    ' value.
                    Me.SendPropertyChanging
                    Me._ContactId = value
                    Me.SendPropertyChanged("ContactId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Mapped as a required column of up to 4000 characters; the setter itself checks neither
        ''' length nor Nothing, so those rules come from the mapping and the database.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", DbType:="NVarChar(4000) NOT NULL", CanBeNull:=false)>  _
        Public Property Data() As String
            Get
                Return Me._Data
            End Get
            Set
                ' String.Equals is ordinal and case-sensitive, so replacing "abc" with "ABC"
                ' counts as a change and raises both events.
                If (String.Equals(Me._Data, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Data = value
                    Me.SendPropertyChanged("Data")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional date column; the nullable Equals below treats Nothing as equal only to Nothing.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateData", DbType:="DateTime")>  _
        Public Property DateData() As Nullable(Of DateTime)
            Get
                Return Me._DateData
            End Get
            Set
                If (Me._DateData.Equals(value) = false) Then
                    Me.SendPropertyChanging
                    Me._DateData = value
                    Me.SendPropertyChanged("DateData")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The column is Decimal(18,0), so it has no fractional digits, while the property accepts
        ''' any Decimal; a value such as 12.5 is held as 12.5 in memory.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NumericData", DbType:="Decimal(18,0)")>  _
        Public Property NumericData() As Nullable(Of Decimal)
            Get
                Return Me._NumericData
            End Get
            Set
                ' Nullable(Of Decimal).Equals compares values, so Nothing against 0 counts as a
                ' change and raises events.
                If (Me._NumericData.Equals(value) = false) Then
                    Me.SendPropertyChanging
                    Me._NumericData = value
                    Me.SendPropertyChanged("NumericData")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Unbounded text column, nullable, compared the same case-sensitive way as Data.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Notes", DbType:="NVarChar(MAX)")>  _
        Public Property Notes() As String
            Get
                Return Me._Notes
            End Get
            Set
                If (String.Equals(Me._Notes, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Notes = value
                    Me.SendPropertyChanged("Notes")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' LastEditDate, CreationDate and DetailsStamp are set only by callers; nothing in this
        ''' class fills them in.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastEditDate", DbType:="DateTime")>  _
        Public Property LastEditDate() As Nullable(Of DateTime)
            Get
                Return Me._LastEditDate
            End Get
            Set
                If (Me._LastEditDate.Equals(value) = false) Then
                    Me.SendPropertyChanging
                    Me._LastEditDate = value
                    Me.SendPropertyChanged("LastEditDate")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
        Public Property CreationDate() As Nullable(Of DateTime)
            Get
                Return Me._CreationDate
            End Get
            Set
                If (Me._CreationDate.Equals(value) = false) Then
                    Me.SendPropertyChanging
                    Me._CreationDate = value
                    Me.SendPropertyChanged("CreationDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable DateTime column; no code here updates it when other properties change.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DetailsStamp", DbType:="DateTime")>  _
        Public Property DetailsStamp() As Nullable(Of DateTime)
            Get
                Return Me._DetailsStamp
            End Get
            Set
                If (Me._DetailsStamp.Equals(value) = false) Then
                    Me.SendPropertyChanging
                    Me._DetailsStamp = value
                    Me.SendPropertyChanged("DetailsStamp")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ContactsView_ContactDetailData", Storage:="_ContactsView", ThisKey:="ContactId", OtherKey:="ContactId", IsForeignKey:=true)>  _
        Public Property ContactsView() As ContactsView
            Get
                Return Me._ContactsView.Entity
            End Get
            Set
                Dim previousValue As ContactsView = Me._ContactsView.Entity
                ' Runs for a different parent, or for any assignment while the reference is still
                ' unset; assigning Nothing to a fresh row therefore still runs and marks the
                ' reference as assigned.
                If ((Object.Equals(previousValue, value) = false)  _
                            OrElse (Me._ContactsView.HasLoadedOrAssignedValue = false)) Then
                    Me.SendPropertyChanging
                    If ((previousValue Is Nothing) _
                                = false) Then
                        ' The reference is cleared before this row is removed from the old
                        ' parent's DbDetailDatas, so the row no longer refers to that parent while
                        ' the removal runs.
                        Me._ContactsView.Entity = Nothing
                        previousValue.DbDetailDatas.Remove(Me)
                    End If
                    Me._ContactsView.Entity = value
                    If ((value Is Nothing) _
                                = false) Then
                        ' Attaches to the new parent's collection, then copies its ContactId into
                        ' the field directly, skipping the guarded setter and its ContactId change
                        ' event.
                        value.DbDetailDatas.Add(Me)
                        Me._ContactId = value.ContactId
                    Else
                        ' Detaching resets ContactId to the default Guid value.
                        Me._ContactId = CType(Nothing,Guid)
                    End If
                    Me.SendPropertyChanged("ContactsView")
                End If
            End Set
        End Property
        
        Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
        
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Overridable Sub SendPropertyChanging()
            ' Skips the raise when no handler is attached.
            If (Not (Me.PropertyChangingEvent) Is Nothing) Then
                RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
            End If
        End Sub
        
        Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
            ' Builds a new argument object per raise, carrying the name passed by the calling
            ' setter.
            If (Not (Me.PropertyChangedEvent) Is Nothing) Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
