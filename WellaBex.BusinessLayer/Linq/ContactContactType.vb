' Maps one row of dbo.ContactContactTypes, pairing a ContactsView contact with a ContactTypeId
' under a two-column primary key, for LINQ to SQL query and change tracking. Setters compare first
' and, only on a real change, raise PropertyChanging, store the value and raise PropertyChanged
' naming the property. Assigning ContactsView detaches the row from the old parent's DbTypes,
' attaches it to the new parent's DbTypes and copies that parent's ContactId into the key field.
' After the reference is loaded or assigned, ContactId can only change by assigning a different
' ContactsView.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq
    <Table(Name:="dbo.ContactContactTypes")> _
    Partial Public Class ContactContactType
        Implements INotifyPropertyChanging, INotifyPropertyChanged
        
        ''' <summary>
        ''' Shared across all instances and every changing notification; the changing event
        ''' therefore carries an empty property name.
        ''' </summary>
        Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
        
        Private _ContactId As Guid
        
        Private _ContactTypeId As Guid
        
        Private _LastEditDate As Nullable(Of DateTime)
        
        Private _CreationDate As Nullable(Of DateTime)
        ''' <summary>
        ''' Reference to the parent contact, resolved through ContactId; whether it is loaded or
        ''' assigned decides if ContactId may still be set directly.
        ''' </summary>
        Private _ContactsView As EntityRef(Of ContactsView)
        
        Public Sub New()
            MyBase.New
            ' Leaves the reference in its unset state, so HasLoadedOrAssignedValue is false until
            ' ContactsView is assigned or loaded.
            Me._ContactsView = CType(Nothing,EntityRef(Of ContactsView))
        End Sub
        
        ''' <summary>
        ''' Key column shared with the association below: ThisKey ContactId is matched to the
        ''' parent's ContactId.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
        Public Property ContactId() As Guid
            Get
                Return Me._ContactId
            End Get
            Set
                If ((Me._ContactId = value)  _
                            = false) Then
                    ' Guards against the key and the loaded parent disagreeing; change the parent
                    ' through ContactsView instead, which updates this key itself.
                    If Me._ContactsView.HasLoadedOrAssignedValue Then
                        Throw New ForeignKeyReferenceAlreadyHasValueException
                    End If
                    ' The changing notice precedes the store so change tracking sees the old
                    ' value.
                    Me.SendPropertyChanging
                    Me._ContactId = value
                    Me.SendPropertyChanged("ContactId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Completes the composite key with ContactId; it has no association, so it can be
        ''' reassigned without checks.
        ''' </summary>
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactTypeId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
        Public Property ContactTypeId() As Guid
            Get
                Return Me._ContactTypeId
            End Get
            Set
                If ((Me._ContactTypeId = value)  _
                            = false) Then
                    Me.SendPropertyChanging
                    Me._ContactTypeId = value
                    Me.SendPropertyChanged("ContactTypeId")
                End If
            End Set
        End Property
        
        <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastEditDate", DbType:="DateTime")>  _
        Public Property LastEditDate() As Nullable(Of DateTime)
            Get
                Return Me._LastEditDate
            End Get
            Set
                ' Nullable comparison: Nothing equals Nothing, and Nothing differs from any date,
                ' so only real changes raise events.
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
        
        <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="ContactsView_ContactContactType", Storage:="_ContactsView", ThisKey:="ContactId", OtherKey:="ContactId", IsForeignKey:=true)>  _
        Public Property ContactsView() As ContactsView
            Get
                Return Me._ContactsView.Entity
            End Get
            Set
                Dim previousValue As ContactsView = Me._ContactsView.Entity
                ' Proceeds on a different parent, or on any assignment while the reference is
                ' still unset, which lets a first assignment of Nothing mark the reference as
                ' assigned.
                If ((Object.Equals(previousValue, value) = false)  _
                            OrElse (Me._ContactsView.HasLoadedOrAssignedValue = false)) Then
                    Me.SendPropertyChanging
                    If ((previousValue Is Nothing) _
                                = false) Then
                        ' The reference is cleared before the removal from the old parent's
                        ' DbTypes, so this row no longer points at the old parent while that
                        ' removal runs.
                        Me._ContactsView.Entity = Nothing
                        previousValue.DbTypes.Remove(Me)
                    End If
                    Me._ContactsView.Entity = value
                    If ((value Is Nothing) _
                                = false) Then
                        ' Adds this row to the new parent's DbTypes and then copies its ContactId
                        ' straight into the field, bypassing the guarded ContactId setter.
                        value.DbTypes.Add(Me)
                        Me._ContactId = value.ContactId
                    Else
                        ' With no parent the key falls back to the default Guid value.
                        Me._ContactId = CType(Nothing,Guid)
                    End If
                    Me.SendPropertyChanged("ContactsView")
                End If
            End Set
        End Property
        
        Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
        
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        
        Protected Overridable Sub SendPropertyChanging()
            ' The backing event field is Nothing while no handler is attached, so nothing is
            ' raised then.
            If (Not (Me.PropertyChangingEvent) Is Nothing) Then
                RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
            End If
        End Sub
        
        Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
            If (Not (Me.PropertyChangedEvent) Is Nothing) Then
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
