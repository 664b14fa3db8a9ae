' Represents one editable tab definition: a name and three column strings, where Column1 is kept
' in memory as a list of Col objects and turned into text only when read or saved. A new tab comes
' from DataPortal.Create, which assigns the id locally. A stored tab is loaded either as a root
' object by id or as a child from a reader its parent already positioned on a row. Loading and
' saving both go through TOpportunityTabs. FetchObject turns the stored Column1 text into the Col
' list, and FillParameters turns the list back into text through the Column1 getter.
Imports Csla
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
<Serializable()> _
Public Class OpportunityTab
    Inherits CslaBusinessBase(Of OpportunityTab)
    Implements IHasAuditInfo

#Region " Scalar properties "

    ''' <summary>
    ''' Starts as Guid.Empty so DataPortal_Create can tell it has not been set; DataPortal_Insert
    ''' later replaces it with the id the data layer reports.
    ''' </summary>
    Private _tabId As Guid = Guid.Empty
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _tabId
        End Get
    End Property
    ''' <summary>
    ''' Assigning TabId writes the field directly without PropertyHasChanged, so it neither marks
    ''' the object dirty nor reruns rules.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Property TabId() As Guid
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            _tabId = value
        End Set
    End Property
    Private _name As String = String.Empty
    Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing becomes "" so the comparison below and the StringRequired rule always see a
            ' string.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property
    Private _column1 As String = String.Empty
    Property Column1() As String
        Get
            ' Column1 is derived from _columns on every read, so it reflects the current list;
            ' with no list it yields "".
            If _columns Is Nothing Then Return ""
            Return Col.GetColString(_columns)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' New tabs start with "0" in Column2 and Column3; FetchObject overwrites both with stored
    ''' values.
    ''' </summary>
    Private _column2 As String = "0"
    Property Column2() As String
        Get
            Return _column2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _column2 <> value Then
                _column2 = value
                PropertyHasChanged("Column2")
            End If
        End Set
    End Property

    Private _column3 As String = "0"
    Property Column3() As String
        Get
            Return _column3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _column3 <> value Then
                _column3 = value
                PropertyHasChanged("Column3")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing list for Column1; both constructors create an empty list and FetchObject replaces it
    ''' with the parsed column text.
    ''' </summary>
    Private _columns As List(Of Col)
    Property Columns() As List(Of Col)
        Get
            Return _columns
        End Get
        Set(ByVal value As List(Of Col))
            _columns = value
            ' The change is raised for "Column1" because that is the property computed from this
            ' list; this marks the object dirty and reruns the Column1 length rule. Every
            ' assignment does this, even when the same list is assigned again.
            PropertyHasChanged("Column1")
        End Set
    End Property


#End Region

#Region " Get Id Value "

    ''' <summary>
    ''' CSLA uses this value for identity and equality between business objects.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _tabId
    End Function

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub
    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ' Name must be non-empty and at most 64 characters; the Column1 limit applies to the
        ' serialized column text, while Column2 and Column3 are capped at 64.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 64))

        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Column1", 500000))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Column2", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Column3", 64))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Children "

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Used by DataPortal.Create; the list is created so the Columns property is never Nothing on a
    ''' new tab.
    ''' </summary>
    Private Sub New()
        _columns = New List(Of Col)
    End Sub

    ''' <summary>
    ''' The caller must already have moved the reader onto a row. MarkAsChild makes the parent
    ''' responsible for saving this object.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        _columns = New List(Of Col)
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    Public Shared Function NewOpportunityTab() As OpportunityTab

        ' Nothing as criteria routes to DataPortal_Create(Object) below.
        Return DataPortal.Create(Of OpportunityTab)(Nothing)

    End Function

    Friend Shared Function GetOpportunityTab(ByVal reader As Csla.Data.SafeDataReader) As OpportunityTab
        Return New OpportunityTab(reader)
    End Function

    Public Shared Function GetOpportunityTab(ByVal opportunityTabId As Guid) As OpportunityTab

        ' Goes through DataPortal_Fetch(Criteria) and returns a root object that holds the stored
        ' row.
        Return DataPortal.Fetch(Of OpportunityTab)(New Criteria(opportunityTabId))

    End Function

    Public Shared Sub DeleteOpportunityTab(ByVal opportunityTabId As Guid)

        ' Deletes by id without loading the object first.
        DataPortal.Delete(New Criteria(opportunityTabId))
    End Sub


#End Region

#Region " Data Access Methods "

    ''' <summary>
    ''' RunLocal keeps creation on the client with no database work. An id that is already set is
    ''' kept, and CheckRules runs at once so the empty Name is reported as broken straight away.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)

        If _tabId = Guid.Empty Then _tabId = Guid.NewGuid()
        ValidationRules.CheckRules()

    End Sub

    ''' <summary>
    ''' Carries the id through the data portal, so it must be serializable.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public OpportunityTabId As Guid
        Public Sub New(ByVal opportunityTabId As Guid)
            Me.OpportunityTabId = opportunityTabId
        End Sub
    End Class

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' Reads the single row for the id. Rules are checked after loading so the broken-rule
        ' state matches the stored values.
        Using dr As New SafeExclusiveDataReader(TOpportunityTabs.SelectOne(criteria.OpportunityTabId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using

    End Sub

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' The dates are read as UTC, and MarkOld flags the object as existing so a later save updates
    ''' rather than inserts.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        _tabId = dr.GetGuid("TabId")
        _name = dr.GetString("Name")
        _columns = Col.GetColList(dr.GetString("Column1"))
        _column2 = dr.GetString("Column2")
        _column3 = dr.GetString("Column3")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)

    End Sub

    Protected Overrides Sub DataPortal_Insert()

        Dim tabTable As New DataLayer.TOpportunityTabs

        FillParameters(tabTable)
        tabTable.Insert(Me)
        ' Reading the id back keeps the object's id equal to what the data layer stored.
        _tabId = tabTable.TabId

    End Sub

    Protected Overrides Sub DataPortal_Update()

        ' A clean object is not written, which avoids a database round trip.
        If IsDirty Then

            Dim tabTable As New DataLayer.TOpportunityTabs

            FillParameters(tabTable)
            tabTable.Update(Me)
        End If

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()

        ' Builds criteria from the current id so self-deletion and the shared factory delete use
        ' one path.
        DataPortal_Delete(New Criteria(_tabId))

    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)

        TOpportunityTabs.Delete(criteria.OpportunityTabId, Settings.DelArgs(ObjectTypeID.Unknown))

    End Sub

    ''' <summary>
    ''' Column1 is read through its property, so the Col list is serialized by Col.GetColString here
    ''' rather than taken from a stored string.
    ''' </summary>
    Private Sub FillParameters(ByVal tabTable As DataLayer.TOpportunityTabs)

        tabTable.Name = _name
        tabTable.TabId = _tabId
        tabTable.Column1 = Column1
        tabTable.Column2 = _column2
        tabTable.Column3 = _column3

    End Sub

#End Region

End Class
