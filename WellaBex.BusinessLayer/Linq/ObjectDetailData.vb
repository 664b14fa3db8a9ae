' Maps dbo.ObjectDetailData rows to a LINQ to SQL entity with change notification, each row tied
' to a detail field and a parent ID. A value can be kept as text in Data, as a date in DateData or
' as a number in NumericData, alongside notes and timestamp columns. Setters raise
' PropertyChanging before and PropertyChanged after the write, and only on a real change. The
' ParentId key and the Friend LeadsView reference are kept in step: once the reference is loaded
' or assigned, the key changes only through it.
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq

<Table(Name:="dbo.ObjectDetailData")> _
Public Class ObjectDetailData
    Implements INotifyPropertyChanging, INotifyPropertyChanged

#Region " Properties "

    Private _ContactDetailDataId As Guid
    ''' <summary>
    ''' Backing fields keep Contact-based names while the properties, and so the mapped column
    ''' names, use ObjectDetail and Parent names; LINQ to SQL fills the fields through Storage when
    ''' loading, so loading raises no events and skips the setters' checks.
    ''' </summary>
    <Column(Storage:="_ContactDetailDataId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=True)> _
    Public Property ObjectDetailDataId() As Guid
        Get
            Return Me._ContactDetailDataId
        End Get
        Set(ByVal value As Guid)
            If ((Me._ContactDetailDataId = value) = False) Then
                Me.SendPropertyChanging()
                Me._ContactDetailDataId = value
                Me.SendPropertyChanged("ObjectDetailDataId")
            End If
        End Set
    End Property

    Private _ContactDetailFieldId As Guid
    <Column(Storage:="_ContactDetailFieldId", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property ObjectDetailFieldId() As Guid
        Get
            Return Me._ContactDetailFieldId
        End Get
        Set(ByVal value As Guid)
            If ((Me._ContactDetailFieldId = value) = False) Then
                Me.SendPropertyChanging()
                Me._ContactDetailFieldId = value
                Me.SendPropertyChanged("ObjectDetailFieldId")
            End If
        End Set
    End Property

    Private _ContactId As Guid
    <Column(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property ParentId() As Guid
        Get
            Return Me._ContactId
        End Get
        Set(ByVal value As Guid)
            If ((Me._ContactId = value) = False) Then
                ' Throws ForeignKeyReferenceAlreadyHasValueException once LeadsView is loaded or
                ' assigned; a detail whose LeadsView has been set cannot be moved by setting
                ' ParentId and must be moved by assigning another LeadsView.
                If Me._LeadsView.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._ContactId = value
                Me.SendPropertyChanged("ParentId")
            End If
        End Set
    End Property

    Private _Data As String
    ''' <summary>
    ''' CanBeNull False marks the column as never null, so Data needs a value, possibly empty, even
    ''' when DateData or NumericData is set; the 4000-character limit is not checked here.
    ''' </summary>
    <Column(Storage:="_Data", DbType:="NVarChar(4000) NOT NULL", CanBeNull:=false)> _
     Public Property Data() As String
        Get
            Return Me._Data
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals form accepts Nothing on either side and compares ordinally,
            ' so a change of case alone counts as a change.
            If (String.Equals(Me._Data, value) = false) Then
                Me.SendPropertyChanging()
                Me._Data = value
                Me.SendPropertyChanged("Data")
            End If
        End Set
    End Property

    Private _DateData As Nullable(Of DateTime)
    <Column(Storage:="_DateData", DbType:="DateTime")> _
     Public Property DateData() As Nullable(Of DateTime)
        Get
            Return Me._DateData
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            If (Me._DateData.Equals(value) = false) Then
                Me.SendPropertyChanging()
                Me._DateData = value
                Me.SendPropertyChanged("DateData")
            End If
        End Set
    End Property

    Private _NumericData As Nullable(Of Decimal)
    ''' <summary>
    ''' Decimal(18,0) has scale 0, so the column keeps no digits after the decimal point; a value
    ''' such as 2.5 is not stored as given.
    ''' </summary>
    <Column(Storage:="_NumericData", DbType:="Decimal(18,0)")> _
     Public Property NumericData() As Nullable(Of Decimal)
        Get
            Return Me._NumericData
        End Get
        Set(ByVal value As Nullable(Of Decimal))
            If (Me._NumericData.Equals(value) = false) Then
                Me.SendPropertyChanging()
                Me._NumericData = value
                Me.SendPropertyChanged("NumericData")
            End If
        End Set
    End Property

    Private _Notes As String
    <Column(Storage:="_Notes", DbType:="NVarChar(MAX)")> _
    Public Property Notes() As String
        Get
            Return Me._Notes
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Notes, value) = False) Then
                Me.SendPropertyChanging()
                Me._Notes = value
                Me.SendPropertyChanged("Notes")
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

    Private _DetailsStamp As Nullable(Of Date)
    <Column(Storage:="_DetailsStamp", DbType:="DateTime")> _
    Public Property DetailsStamp() As Nullable(Of Date)
        Get
            Return Me._DetailsStamp
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Me._DetailsStamp.Equals(value) = False Then
                Me.SendPropertyChanging()
                Me._DetailsStamp = value
                Me.SendPropertyChanged("DetailsStamp")
            End If
        End Set
    End Property

#End Region 'Properties

#Region " Associations "

    ''' <summary>
    ''' The EntityRef starts empty, so HasLoadedOrAssignedValue stays False until LINQ to SQL loads
    ''' the lead or a value is assigned.
    ''' </summary>
    Private _LeadsView As EntityRef(Of LeadsView) = New EntityRef(Of LeadsView)
    ''' <summary>
    ''' Friend keeps the reference inside this assembly; ThisKey ParentId is matched to LeadID on
    ''' LeadsView, and DbDetailDatas is the lead's side of the same link.
    ''' </summary>
    <Association(Storage:="_LeadsView", Name:="LeadsView_ObjectDetailData", ThisKey:="ParentId", OtherKey:="LeadID", IsForeignKey:=True)> _
    Friend Property LeadsView() As LeadsView
        Get
            Return Me._LeadsView.Entity
        End Get
        Set(ByVal value As LeadsView)
            Dim previousValue As LeadsView = Me._LeadsView.Entity
            ' Proceeds on a real change, or on the first assignment even of the same value, so
            ' assigning Nothing marks an unloaded reference as assigned and locks ParentId.
            If ((Object.Equals(previousValue, value) = False) OrElse (Me._LeadsView.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (previousValue Is Nothing = False) Then
                    ' Clearing the stored entity before removing this row from the old lead's
                    ' DbDetailDatas means a reverse update through this setter sees Nothing
                    ' already set and returns without acting.
                    Me._LeadsView.Entity = Nothing
                    previousValue.DbDetailDatas.Remove(Me)
                End If
                Me._LeadsView.Entity = value
                If (value Is Nothing = False) Then
                    value.DbDetailDatas.Add(Me)
                    ' Key copied straight into the field, since the ParentId setter would throw
                    ' now that the reference is assigned; e.g. assigning a lead copies its LeadID
                    ' into ParentId.
                    Me._ContactId = value.LeadID
                Else
                    Me._ContactId = Nothing
                End If
                Me.SendPropertyChanged("LeadsView")
            End If
        End Set
    End Property


#End Region 'Associations

#Region " PropertyChanging Support "

    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Shared empty-name args: listeners learn that some property is about to change, not which
    ''' one.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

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
End Namespace
