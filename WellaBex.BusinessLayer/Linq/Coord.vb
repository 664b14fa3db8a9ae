' Maps one row of dbo.Coords for LINQ to SQL: a typed entry such as an address line set, with free
' text, country and ordering columns, attached to an owner through ObjectID. Two associations,
' Contact (to ContactsView.ContactId) and AccountsView (to AccountsView.AccountId), both use that
' single ObjectID column, so either one can own a row and whichever is assigned last decides
' ObjectID. Every setter compares first and, only on a change, raises PropertyChanging, stores and
' raises PropertyChanged with the property name. While either reference is loaded or assigned,
' ObjectID cannot be set directly; it changes only through the association setters, which also
' move the row between the owners' DbCoords collections.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq
    <Table(Name := "dbo.Coords")> _
    Partial Public Class Coord
        Implements INotifyPropertyChanging, INotifyPropertyChanged
        
        ''' <summary>
        ''' Shared by all instances and all changing notifications, so PropertyChanging never names
        ''' the property.
        ''' </summary>
        Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
        
        Private _ID As Guid
        
        Private _ObjectID As Guid
        
        Private _ObjectTypeID As Guid
        
        Private _CoordTypeID As Guid
        
        Private _Coord As String
        
        Private _Notes As String
        
        Private _LastEditDate As Nullable(Of DateTime)
        
        Private _CreationDate As Nullable(Of DateTime)
        
        Private _Country As String
        
        Private _Idx As Nullable(Of Integer)
        
        Private _Ext As String
        
        Private _Line1 As String
        
        Private _Line2 As String
        
        Private _City As String
        
        Private _State As String
        
        Private _ZipCode As String
        
        Private _CountryName As String
        ''' <summary>
        ''' Owner reference for a contact; its key is matched by comparing ObjectID with
        ''' ContactsView.ContactId.
        ''' </summary>
        Private _Contact As EntityRef(Of ContactsView)
        ''' <summary>
        ''' Owner reference for an account, matched through the same ObjectID column against
        ''' AccountsView.AccountId.
        ''' </summary>
        Private _AccountsView As EntityRef(Of AccountsView)
        
        Public Sub New()
            MyBase.New
            ' Both references start unset, so HasLoadedOrAssignedValue is false for each until it
            ' is assigned or loaded.
            Me._Contact = CType(Nothing,EntityRef(Of ContactsView))
            Me._AccountsView = CType(Nothing,EntityRef(Of AccountsView))
        End Sub
        
        ''' <summary>
        ''' Sole primary key; no association uses it, so it changes without any reference check.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ID", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
        Public Property ID() As Guid
            Get
                Return Me._ID
            End Get
            Set
                If ((Me._ID = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._ID = value
                    Me.SendPropertyChanged("ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Foreign key shared by both associations; its value is whichever owner key was copied in
        ''' last.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectID", DbType:="UniqueIdentifier NOT NULL")>  _
        Public Property ObjectID() As Guid
            Get
                Return Me._ObjectID
            End Get
            Set
                If ((Me._ObjectID = value)  _
                            = false) Then
                    ' Either reference being set blocks a direct change; for example, after
                    ' Contact is assigned, setting ObjectID throws even though AccountsView was
                    ' never touched.
                    If (Me._Contact.HasLoadedOrAssignedValue OrElse Me._AccountsView.HasLoadedOrAssignedValue) Then
                        Throw New ForeignKeyReferenceAlreadyHasValueException
                    End If
                    ' The changing notice comes before the store so a change tracker can record
                    ' the old value.
                    Me.SendPropertyChanging
                    Me._ObjectID = value
                    Me.SendPropertyChanged("ObjectID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Plain column that neither association setter touches, so assigning Contact or
        ''' AccountsView leaves it unchanged.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ObjectTypeID", DbType:="UniqueIdentifier NOT NULL")>  _
        Public Property ObjectTypeID() As Guid
            Get
                Return Me._ObjectTypeID
            End Get
            Set
                If ((Me._ObjectTypeID = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._ObjectTypeID = value
                    Me.SendPropertyChanged("ObjectTypeID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Plain required Guid column with no association in this class.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CoordTypeID", DbType:="UniqueIdentifier NOT NULL")>  _
        Public Property CoordTypeID() As Guid
            Get
                Return Me._CoordTypeID
            End Get
            Set
                If ((Me._CoordTypeID = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._CoordTypeID = value
                    Me.SendPropertyChanged("CoordTypeID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable text of up to 255 characters; the setter does not check length, so the limit
        ''' comes only from the column mapping.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Coord", DbType:="NVarChar(255)")>  _
        Public Property Coord() As String
            Get
                Return Me._Coord
            End Get
            Set
                ' String.Equals is ordinal and case-sensitive: replacing "Main" with "main" counts
                ' as a change and raises both events.
                If (String.Equals(Me._Coord, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Coord = value
                    Me.SendPropertyChanged("Coord")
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
                    Me.SendPropertyChanging
                    Me._Notes = value
                    Me.SendPropertyChanged("Notes")
                End If
            End Set
        End Property
        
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
        ''' Country is a two-character column and CountryName a separate 64-character one; setting
        ''' either leaves the other unchanged.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Country", DbType:="NVarChar(2)")>  _
        Public Property Country() As String
            Get
                Return Me._Country
            End Get
            Set
                If (String.Equals(Me._Country, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Country = value
                    Me.SendPropertyChanged("Country")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Int column; Nothing and 0 compare as different, so switching between them
        ''' raises events.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Idx", DbType:="Int")>  _
        Public Property Idx() As Nullable(Of Integer)
            Get
                Return Me._Idx
            End Get
            Set
                ' Nullable(Of Integer).Equals compares values: 3 against 3 raises nothing, Nothing
                ' against Nothing raises nothing.
                If (Me._Idx.Equals(value) = false) Then
                    Me.SendPropertyChanging
                    Me._Idx = value
                    Me.SendPropertyChanged("Idx")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Up to six characters, nullable, with no length check in the setter.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Ext", DbType:="NVarChar(6)")>  _
        Public Property Ext() As String
            Get
                Return Me._Ext
            End Get
            Set
                If (String.Equals(Me._Ext, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Ext = value
                    Me.SendPropertyChanged("Ext")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Line1 and Line2 are separate 64-character nullable columns, each with its own change
        ''' check and event name.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Line1", DbType:="NVarChar(64)")>  _
        Public Property Line1() As String
            Get
                Return Me._Line1
            End Get
            Set
                If (String.Equals(Me._Line1, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Line1 = value
                    Me.SendPropertyChanged("Line1")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Line2", DbType:="NVarChar(64)")>  _
        Public Property Line2() As String
            Get
                Return Me._Line2
            End Get
            Set
                If (String.Equals(Me._Line2, value) = false) Then
                    Me.SendPropertyChanging
                    Me._Line2 = value
                    Me.SendPropertyChanged("Line2")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' City, State and ZipCode are independent columns; none of the setters derives one from
        ''' another.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_City", DbType:="NVarChar(64)")>  _
        Public Property City() As String
            Get
                Return Me._City
            End Get
            Set
                If (String.Equals(Me._City, value) = false) Then
                    Me.SendPropertyChanging
                    Me._City = value
                    Me.SendPropertyChanged("City")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_State", DbType:="NVarChar(32)")>  _
        Public Property State() As String
            Get
                Return Me._State
            End Get
            Set
                If (String.Equals(Me._State, value) = false) Then
                    Me.SendPropertyChanging
                    Me._State = value
                    Me.SendPropertyChanged("State")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as text of up to ten characters, so values are stored as entered, including leading
        ''' zeros and letters.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ZipCode", DbType:="NVarChar(10)")>  _
        Public Property ZipCode() As String
            Get
                Return Me._ZipCode
            End Get
            Set
                If (String.Equals(Me._ZipCode, value) = false) Then
                    Me.SendPropertyChanging
                    Me._ZipCode = value
                    Me.SendPropertyChanged("ZipCode")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryName", DbType:="NVarChar(64)")>  _
        Public Property CountryName() As String
            Get
                Return Me._CountryName
            End Get
            Set
                If (String.Equals(Me._CountryName, value) = false) Then
                    Me.SendPropertyChanging
                    Me._CountryName = value
                    Me.SendPropertyChanged("CountryName")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ContactsView_Coord", Storage:="_Contact", ThisKey:="ObjectID", OtherKey:="ContactId", IsForeignKey:=true)>  _
        Public Property Contact() As ContactsView
            Get
                Return Me._Contact.Entity
            End Get
            Set
                Dim previousValue As ContactsView = Me._Contact.Entity
                ' Proceeds for a different contact, or for any assignment while the reference is
                ' still unset, so a first assignment of Nothing still marks the reference as
                ' assigned.
                If ((Object.Equals(previousValue, value) = false)  _
                            OrElse (Me._Contact.HasLoadedOrAssignedValue = false)) Then
                    Me.SendPropertyChanging
                    If ((previousValue Is Nothing) _
                                = false) Then
                        ' The reference is cleared before this row leaves the old contact's
                        ' DbCoords, so the row no longer points at that contact while the removal
                        ' runs.
                        Me._Contact.Entity = Nothing
                        previousValue.DbCoords.Remove(Me)
                    End If
                    Me._Contact.Entity = value
                    If ((value Is Nothing) _
                                = false) Then
                        value.DbCoords.Add(Me)
                        ' Copies the contact's key straight into ObjectID, bypassing the guarded
                        ' ObjectID setter; this overwrites any key copied earlier from
                        ' AccountsView.
                        Me._ObjectID = value.ContactId
                    Else
                        ' Detaching resets ObjectID to the default Guid value whether or not
                        ' AccountsView still holds a reference.
                        Me._ObjectID = CType(Nothing,Guid)
                    End If
                    Me.SendPropertyChanged("Contact")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Second owner association on the same ObjectID column; trace: assign Contact c, so
        ''' ObjectID equals c.ContactId, then assign AccountsView a, so ObjectID equals a.AccountId
        ''' while Contact still returns c.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_Coord", Storage:="_AccountsView", ThisKey:="ObjectID", OtherKey:="AccountId", IsForeignKey:=true)>  _
        Public Property AccountsView() As AccountsView
            Get
                Return Me._AccountsView.Entity
            End Get
            Set
                Dim previousValue As AccountsView = Me._AccountsView.Entity
                ' Same rule as Contact: runs on a different account or while the reference is
                ' still unset.
                If ((Object.Equals(previousValue, value) = false)  _
                            OrElse (Me._AccountsView.HasLoadedOrAssignedValue = false)) Then
                    Me.SendPropertyChanging
                    If ((previousValue Is Nothing) _
                                = false) Then
                        ' Cleared first so that, during removal from the old account's DbCoords,
                        ' this row no longer refers to that account.
                        Me._AccountsView.Entity = Nothing
                        previousValue.DbCoords.Remove(Me)
                    End If
                    Me._AccountsView.Entity = value
                    If ((value Is Nothing) _
                                = false) Then
                        value.DbCoords.Add(Me)
                        ' Writes the account key into the shared ObjectID field directly,
                        ' replacing any contact key stored there.
                        Me._ObjectID = value.AccountId
                    Else
                        ' Without an account ObjectID falls back to the default Guid value, even
                        ' if Contact is still set.
                        Me._ObjectID = CType(Nothing,Guid)
                    End If
                    Me.SendPropertyChanged("AccountsView")
                End If
            End Set
        End Property
        
        Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
        
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Overridable Sub SendPropertyChanging()
            ' Nothing is raised while no handler is attached.
            If (Not (Me.PropertyChangingEvent) Is Nothing) Then
                RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
            End If
        End Sub
        
        Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
            ' A fresh argument object per raise carries the name supplied by the calling setter.
            If (Not (Me.PropertyChangedEvent) Is Nothing) Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
