' Maps a row of dbo.AccountAccountTypes for LINQ to SQL, keyed by AccountId and AccountTypeId
' together, and links it to its AccountsView through AccountId. Each column setter compares old
' and new values and, only on a difference, raises PropertyChanging, stores, then raises
' PropertyChanged with the property name. Change tracking therefore sees the state before the
' edit. The association setter keeps three things in step: the EntityRef, the parent's DbTypes
' collection and the AccountId field.
Namespace Linq

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.AccountAccountTypes")>  _
Partial Public Class AccountAccountType
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Reused for every PropertyChanging event; the empty name tells listeners nothing about which
    ''' property is changing.
    ''' </summary>
    Private Shared emptyChangingEventArgs As  _
                System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _AccountId As System.Guid

    Private _AccountTypeId As System.Guid

    Private _LastEditDate As System.Nullable(Of Date)

    Private _CreationDate As System.Nullable(Of Date)
    Private _AccountsView As System.Data.Linq.EntityRef(Of AccountsView)

    Public Sub New()
        MyBase.New
        ' Starts as an empty reference whose HasLoadedOrAssignedValue is False, which is what
        ' allows AccountId to be set freely before any parent is attached.
        Me._AccountsView = CType(Nothing,System.Data.Linq.EntityRef(Of AccountsView))
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
    Public Property AccountId() As System.Guid
        Get
            Return Me._AccountId
        End Get
        Set
            ' Equal Guids skip everything. A different value is refused with
            ' ForeignKeyReferenceAlreadyHasValueException once AccountsView has been loaded or
            ' assigned, because the key and the reference would otherwise disagree.
            If ((Me._AccountId = value)  _
                        = false) Then
                If Me._AccountsView.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._AccountId = value
                Me.SendPropertyChanged("AccountId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second half of the composite key; it has no association here, so it can be changed at any
    ''' time and raises the usual events.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountTypeId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
    Public Property AccountTypeId() As System.Guid
        Get
            Return Me._AccountTypeId
        End Get
        Set
            If ((Me._AccountTypeId = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._AccountTypeId = value
                Me.SendPropertyChanged("AccountTypeId")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastEditDate", DbType:="DateTime")>  _
    Public Property LastEditDate() As System.Nullable(Of Date)
        Get
            Return Me._LastEditDate
        End Get
        Set
            ' Nullable equality treats two Nothing values as equal and Nothing as unequal to any
            ' date. Clearing a set date raises both events, but clearing an already empty one
            ' raises none.
            If (Me._LastEditDate.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._LastEditDate = value
                Me.SendPropertyChanged("LastEditDate")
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
                Me.SendPropertyChanging
                Me._CreationDate = value
                Me.SendPropertyChanged("CreationDate")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountAccountType", Storage:="_AccountsView", ThisKey:="AccountId", OtherKey:="AccountId", IsForeignKey:=true)>  _
    Public Property AccountsView() As AccountsView
        Get
            Return Me._AccountsView.Entity	    
        End Get
        Set
            Dim previousValue As AccountsView = Me._AccountsView.Entity
            ' Equal entities are skipped only when the reference already counts as loaded or
            ' assigned; otherwise even assigning Nothing goes through and marks it assigned.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._AccountsView.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (previousValue IsNot Nothing) Then
                    ' The old parent is detached before the new one is attached: the reference is
                    ' emptied first, then this row leaves the old DbTypes collection.
                    Me._AccountsView.Entity = Nothing
                    previousValue.DbTypes.Remove(Me)
                End If
                Me._AccountsView.Entity = value
                If (value IsNot Nothing) Then
                    value.DbTypes.Add(Me)
                    ' Goes straight to the field because the AccountId setter would throw now that
                    ' the reference is assigned; this keeps the foreign key equal to the parent's
                    ' key.
                    Me._AccountId = value.AccountId
                Else
                    ' No parent means the key is reset to the default Guid.
                    Me._AccountId = CType(Nothing,System.Guid)
                End If
                Me.SendPropertyChanged("AccountsView")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class

End Namespace
