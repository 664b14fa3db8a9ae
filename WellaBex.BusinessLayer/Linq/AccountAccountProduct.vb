' Maps one row of dbo.AccountAccountProducts for LINQ to SQL, identified by AccountId and
' AccountProductId together. Each column setter acts only when the value really changes: it raises
' PropertyChanging, stores the value, then raises PropertyChanged, so a DataContext can track the
' edit. The AccountsView association uses the same AccountId key. Assigning the association
' therefore rewrites AccountId, while setting AccountId directly is refused once the association
' holds an entity.
Namespace Linq

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.AccountAccountProducts")>  _
Partial Public Class AccountAccountProduct
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name is reused for every PropertyChanging event,
	''' so no new argument object is created per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As  _
				System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _AccountId As System.Guid
	
	Private _AccountProductId As System.Guid
	
	Private _LastEditDate As System.Nullable(Of Date)
	
	Private _CreationDate As System.Nullable(Of Date)
	Private _AccountsView As System.Data.Linq.EntityRef(Of AccountsView)
	
	Public Sub New()
		MyBase.New
		' A default EntityRef holds no entity and reports HasLoadedOrAssignedValue as False until
		' the context loads it or the AccountsView setter assigns it.
		Me._AccountsView = CType(Nothing,System.Data.Linq.EntityRef(Of AccountsView))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
	Public Property AccountId() As System.Guid
		Get
			Return Me._AccountId
		End Get
		Set
			' Assigning the current Guid raises no events. Once AccountsView has been loaded or
			' assigned, a different id throws ForeignKeyReferenceAlreadyHasValueException, so the
			' key must then be changed through the association instead.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountProductId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
	Public Property AccountProductId() As System.Guid
		Get
			Return Me._AccountProductId
		End Get
		Set
			If ((Me._AccountProductId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AccountProductId = value
				Me.SendPropertyChanged("AccountProductId")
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountAccountProduct", Storage:="_AccountsView", ThisKey:="AccountId", OtherKey:="AccountId", IsForeignKey:=true)>  _
    Public Property AccountsView() As AccountsView
		Get
            Return Me._AccountsView.Entity	    
		End Get
		Set
            Dim previousValue As AccountsView = Me._AccountsView.Entity
			' Proceeds when the entity differs, or when the reference was never loaded. A first
			' assignment of Nothing therefore still marks the reference as assigned and clears
			' AccountId.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._AccountsView.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (previousValue IsNot Nothing) Then
					Me._AccountsView.Entity = Nothing
					previousValue.DbProducts.Remove(Me)
				End If
				Me._AccountsView.Entity = value
				If (value IsNot Nothing) Then
					value.DbProducts.Add(Me)
					' Written to the field rather than the AccountId property, because that setter
					' would throw now that the reference has a value; no AccountId events are
					' raised for this change.
					Me._AccountId = value.AccountId
				Else
					' With no account attached, the key falls back to the default Guid.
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
