' Maps rows of dbo.ObjectPermissionsRefined to LINQ to SQL entities, using the KindID
' discriminator to load each row as a plain ObjectPermissions or an AccountPermissions. Every
' mapped setter compares with the stored value, raises PropertyChanging, writes the backing field,
' then raises PropertyChanged with the property name. AccountPermissions adds an EntityRef link to
' an AccountsView; its AccountID and AccountsView setters keep key and reference in step, and once
' the reference is loaded or assigned the key changes only through the reference.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq
''' <summary>
''' Rows whose KindID reads 1 load as AccountPermissions and rows reading 0 as this class; IsDefault
''' also makes this class the type used for discriminator values that match no code.
''' </summary>
<InheritanceMapping(Code:="0", Type:=GetType(ObjectPermissions), IsDefault:=True)> _
<InheritanceMapping(Code:="1", Type:=GetType(AccountPermissions))> _
<Table(Name:="dbo.ObjectPermissionsRefined")> _
Public Class ObjectPermissions
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region " Properties "

    Private _ID As Guid
    ''' <summary>
    ''' The key and ObjectID are marked UpdateCheck.Never, so their stored values are left out of
    ''' the optimistic concurrency comparison when a changed row is saved, while unmarked columns
    ''' keep the default check.
    ''' </summary>
    <Column(Storage:="_ID", IsPrimaryKey:=True, DbType:="uniqueidentifier", UpdateCheck:=UpdateCheck.Never)> _
    Public Property ID() As Guid
        Get
            Return Me._ID
        End Get
        Set(ByVal value As Guid)
            ' Assigning the current value raises no events, so the change tracker never sees an
            ' edit that changes nothing.
            If ((Me._ID = value) = false) Then
                Me.SendPropertyChanging()
                Me._ID = value
                Me.SendPropertyChanged("ID")
            End If
        End Set
    End Property

    Private _ObjectID As Guid
    <Column(Storage:="_ObjectID", DbType:="uniqueidentifier", UpdateCheck:=UpdateCheck.Never)> _
     Public Property ObjectID() As Guid
        Get
            Return Me._ObjectID
        End Get
        Set(ByVal value As Guid)
            If ((Me._ObjectID = value) = false) Then
                Me.SendPropertyChanging()
                Me._ObjectID = value
                Me.SendPropertyChanged("ObjectID")
            End If
        End Set
    End Property

    Private _PermissionID As Guid
    <Column(Storage:="_PermissionID", DbType:="uniqueidentifier")> _
     Public Property PermissionID() As Guid
        Get
            Return Me._PermissionID
        End Get
        Set(ByVal value As Guid)
            If ((Me._PermissionID = value) = false) Then
                Me.SendPropertyChanging()
                Me._PermissionID = value
                Me.SendPropertyChanged("PermissionID")
            End If
        End Set
    End Property

    Private _ArgumentID As Nullable(Of Guid)
    <Column(Storage:="_ArgumentID", DbType:="uniqueidentifier")> _
     Public Property ArgumentID() As Nullable(Of Guid)
        Get
            Return Me._ArgumentID
        End Get
        Set(ByVal value As Nullable(Of Guid))
            ' Nullable Equals treats two empty values as equal and an empty value as unequal to
            ' any Guid, so clearing a set ArgumentID and setting a cleared one both count as
            ' changes.
            If (Me._ArgumentID.Equals(value) = false) Then
                Me.SendPropertyChanging()
                Me._ArgumentID = value
                Me.SendPropertyChanged("ArgumentID")
            End If
        End Set
    End Property

    Private _Enabled As Byte
    <Column(Storage:="_Enabled", DbType:="tinyint")> _
     Public Property Enabled() As Byte
        Get
            Return Me._Enabled
        End Get
        Set(ByVal value As Byte)
            If ((Me._Enabled = value) = false) Then
                Me.SendPropertyChanging()
                Me._Enabled = value
                Me.SendPropertyChanged("Enabled")
            End If
        End Set
    End Property

    Private _UserID As Guid
    <Column(Storage:="_UserID", DbType:="uniqueidentifier")> _
     Public Property UserID() As Guid
        Get
            Return Me._UserID
        End Get
        Set(ByVal value As Guid)
            If ((Me._UserID = value) = false) Then
                Me.SendPropertyChanging()
                Me._UserID = value
                Me.SendPropertyChanged("UserID")
            End If
        End Set
    End Property

    Private _LastEditDate As Nullable(Of Date)
    <Column(Storage:="_LastEditDate", DbType:="DateTime")> _
    Public Property LastEditDate() As Nullable(Of Date)
        Get
            Return Me._LastEditDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._LastEditDate.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._LastEditDate = value
                Me.SendPropertyChanged("LastEditDate")
            End If
        End Set
    End Property

    Private _CreationDate As Nullable(Of Date)
    <Column(Storage:="_CreationDate", DbType:="DateTime")> _
    Public Property CreationDate() As Nullable(Of Date)
        Get
            Return Me._CreationDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._CreationDate.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property


#End Region 'Properties

#Region " Inheritance "

    ''' <summary>
    ''' Discriminator backing field; it starts at 0 and has no setter, so only LINQ to SQL, writing
    ''' through Storage when a row is read, gives it the stored kind.
    ''' </summary>
    Private _KindID As Int32 = 0
    <Column(Storage:="_KindID", DbType:="Int", IsDiscriminator:=True, UpdateCheck:=UpdateCheck.Never)> _
    Public ReadOnly Property KindID() As Int32
        Get
            Return Me._KindID
        End Get
    End Property

#End Region 'Inheritance

#Region " PropertyChanging Support "

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' One shared args object with an empty property name serves every PropertyChanging raise,
    ''' avoiding an allocation per edit; listeners therefore cannot tell which property is about to
    ''' change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Called before the backing field is written, so a listener such as the DataContext change
    ''' tracker can capture the original values first; derived classes may override it.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent Is Nothing = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Me.PropertyChangedEvent Is Nothing = False) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

#End Region

End Class

Public Class AccountPermissions
    Inherits ObjectPermissions

#Region " Properties "

    Private _AccountID As Guid
    <Column(Storage:="_AccountID", Name:="ObjectID", DbType:="uniqueidentifier", UpdateCheck:=UpdateCheck.Never)> _
     Public Property AccountID() As Guid
        Get
            Return Me._AccountID
        End Get
        Set(ByVal value As Guid)
            ' Once the AccountsView reference is loaded or assigned, changing the key directly
            ' throws ForeignKeyReferenceAlreadyHasValueException; e.g. after perm.AccountsView =
            ' acct, setting perm.AccountID to another Guid fails, and the account must be changed
            ' through AccountsView.
            If ((Me._AccountID = value) = False) Then
                If Me._AccountsView.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._AccountID = value
                Me.SendPropertyChanged("AccountID")
            End If
        End Set
    End Property

#End Region 'Properties

#Region " Associations "

    Private _AccountsView As EntityRef(Of AccountsView) = New EntityRef(Of AccountsView)
    <Association(Storage:="_AccountsView", Name:="AccountsView_AccountPermissions", ThisKey:="AccountID", OtherKey:="AccountId", IsForeignKey:=True)> _
    Public Property AccountsView() As AccountsView
        Get
            Return Me._AccountsView.Entity
        End Get
        Set(ByVal value As AccountsView)
            Dim previousValue As AccountsView = Me._AccountsView.Entity
            ' Also runs when the new value equals the old but the reference was never loaded or
            ' assigned, so assigning Nothing to a fresh entity still marks the reference as
            ' assigned.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._AccountsView.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue Is Nothing = False) Then
                    ' The stored entity is cleared before this row leaves the old account's
                    ' collection, so a reverse update arriving back through this setter finds
                    ' Nothing with the reference assigned and does nothing.
                    Me._AccountsView.Entity = Nothing
                    previousValue.AccountPermissions.Remove(Me)
                End If
                Me._AccountsView.Entity = value
                If (value Is Nothing = False) Then
                    value.AccountPermissions.Add(Me)
                    ' Writes the backing field rather than the AccountID property, whose guard
                    ' would throw now that the reference is assigned; the key change is reported
                    ' only as the AccountsView change.
                    Me._AccountID = value.AccountId
                Else
                    Me._AccountID = Nothing
                End If
                Me.SendPropertyChanged("AccountsView")
            End If
        End Set
    End Property


#End Region 'Associations

End Class
End Namespace
