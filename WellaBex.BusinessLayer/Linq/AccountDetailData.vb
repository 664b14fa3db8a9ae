' Maps a row of dbo.AccountDetailData for LINQ to SQL: a value for an account and a detail field,
' held as text in Data, with optional date, numeric and notes columns. The row is keyed by
' AccountDetailDataId alone. AccountId is a plain column that also backs the AccountsView
' association. Setters raise PropertyChanging then PropertyChanged only on a real change, and
' assigning AccountsView updates AccountId and the parent's DbDetailDatas collection in the same
' step.
Namespace Linq

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.AccountDetailData")>  _
Partial Public Class AccountDetailData
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	''' <summary>
	''' One shared argument object with an empty property name serves every PropertyChanging event
	''' of every instance.
	''' </summary>
	Private Shared emptyChangingEventArgs As  _
				System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Private _AccountDetailDataId As System.Guid
	
	Private _AccountDetailFieldId As System.Guid
	
	Private _AccountId As System.Guid
	
	Private _Data As String
	
	Private _DateData As System.Nullable(Of Date)
	
	Private _NumericData As System.Nullable(Of Decimal)
	
	Private _Notes As String
	
	Private _LastEditDate As System.Nullable(Of Date)
	
	Private _CreationDate As System.Nullable(Of Date)
	
	Private _DetailsStamp As System.Nullable(Of Date)
	Private _AccountsView As System.Data.Linq.EntityRef(Of AccountsView)

	Public Sub New()
        MyBase.New
        ' Empty reference: HasLoadedOrAssignedValue is False until the context loads the parent or
        ' the AccountsView setter assigns one.
        Me._AccountsView = CType(Nothing, System.Data.Linq.EntityRef(Of AccountsView))
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountDetailDataId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
	Public Property AccountDetailDataId() As System.Guid
		Get
			Return Me._AccountDetailDataId
		End Get
		Set
			If ((Me._AccountDetailDataId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AccountDetailDataId = value
				Me.SendPropertyChanged("AccountDetailDataId")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Mapped as a plain NOT NULL GUID with no association in this class, so nothing here checks
	''' that it refers to an existing field.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountDetailFieldId", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property AccountDetailFieldId() As System.Guid
		Get
			Return Me._AccountDetailFieldId
		End Get
		Set
			If ((Me._AccountDetailFieldId = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._AccountDetailFieldId = value
				Me.SendPropertyChanged("AccountDetailFieldId")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property AccountId() As System.Guid
		Get
			Return Me._AccountId
		End Get
		Set
			' Not part of the key here, yet guarded the same way: once AccountsView has been
			' loaded or assigned, a different id throws
			' ForeignKeyReferenceAlreadyHasValueException instead of letting the key and the
			' reference diverge.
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Data", DbType:="NVarChar(4000) NOT NULL", CanBeNull:=false)>  _
	Public Property Data() As String
		Get
			Return Me._Data
		End Get
		Set
			' String.Equals is ordinal and case-sensitive, so changing "abc" to "ABC" raises both
			' events. The setter accepts Nothing even though the column is declared NOT NULL with
			' CanBeNull False, so such a row cannot be stored as it stands.
			If (String.Equals(Me._Data, value) = false) Then
				Me.SendPropertyChanging
				Me._Data = value
				Me.SendPropertyChanged("Data")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DateData", DbType:="DateTime")>  _
	Public Property DateData() As System.Nullable(Of Date)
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
	''' Decimal(18,0) holds whole numbers of up to 18 digits. Nothing here rounds, so a fraction
	''' such as 12.5 stays in memory until the database converts it.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_NumericData", DbType:="Decimal(18,0)")>  _
	Public Property NumericData() As System.Nullable(Of Decimal)
		Get
			Return Me._NumericData
		End Get
		Set
			If (Me._NumericData.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._NumericData = value
				Me.SendPropertyChanged("NumericData")
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(MAX) sets no practical length limit, unlike the 4000 characters declared for Data.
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
	
	''' <summary>
	''' Another optional timestamp tracked like LastEditDate; this class only stores it and never
	''' sets it on its own.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DetailsStamp", DbType:="DateTime")>  _
	Public Property DetailsStamp() As System.Nullable(Of Date)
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountDetailData", Storage:="_AccountsView", ThisKey:="AccountId", OtherKey:="AccountId", IsForeignKey:=true)>  _
    Public Property AccountsView() As AccountsView
        Get
            Return Me._AccountsView.Entity
        End Get
        Set
            Dim previousValue As AccountsView = Me._AccountsView.Entity
            ' Skips only when the entity is unchanged and the reference already counts as loaded
            ' or assigned.
            If ((Object.Equals(previousValue, value) = false) _
                        OrElse (Me._AccountsView.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (previousValue IsNot Nothing) Then
                    ' The reference is emptied before this row leaves the old parent's
                    ' DbDetailDatas, so the two sides are unlinked together before the new parent
                    ' is attached.
                    Me._AccountsView.Entity = Nothing
                    previousValue.DbDetailDatas.Remove(Me)
                End If
                Me._AccountsView.Entity = value
                If (value IsNot Nothing) Then
                    value.DbDetailDatas.Add(Me)
                    ' Set on the field, bypassing the AccountId property whose guard would throw
                    ' now that the reference holds a value; the foreign key now matches the
                    ' parent's key.
                    Me._AccountId = value.AccountId
                Else
                    ' Detaching the parent resets the key to the default Guid.
                    Me._AccountId = CType(Nothing, System.Guid)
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
