' Defines an editable contact tab: a named record holding a list of column definitions plus two
' short text values, loaded from and saved to the contact tabs table through the CSLA data portal.
' Factory methods send create, fetch and delete requests through the portal, which runs the
' matching DataPortal_ method, while a reader-based constructor builds child instances during a
' parent's fetch. The column list is what callers edit: FetchObject parses the stored Column1 text
' into Col objects, and FillParameters serializes them back through the Column1 getter. Validation
' rules require a name and cap the length of every stored string.
Imports Csla
Imports Csla.Validation
Imports WellaBex.CommonData

<Serializable()> _
Public Class ContactTab
    Inherits CslaBusinessBase(Of ContactTab)
    Implements IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Id reads the same field as TabId, so the two always agree.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _tabId
        End Get
    End Property

    Private _tabId As Guid = Guid.Empty
    ''' <summary>
    ''' DataObjectField(True, True) marks TabId as the primary key and an identity value for
    ''' data-bound designers.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property TabId() As Guid
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            _tabId = value
        End Set
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, and PropertyHasChanged runs only when the text
            ' really differs, so assigning the same name leaves the object clean.
            If value Is Nothing Then value = String.Empty
            If Not _name.Equals(value) Then
                _name = value
                MyBase.PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Private _column1 As String = String.Empty
    ''' <summary>
    ''' Column1 is computed from the Columns list on every read, and the setter discards its value,
    ''' so the column text can only change through Columns. The 500000-character rule applies to
    ''' this serialized text.
    ''' </summary>
    Public Property Column1() As String
        Get
            If _columns Is Nothing Then Return ""
            Return Col.GetColString(_columns)
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' A new tab starts with "0" in Column2 and Column3; a fetched tab takes whatever its row
    ''' holds.
    ''' </summary>
    Private _column2 As String = "0"
    Public Property Column2() As String
        Get
            Return _column2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If Not _column2.Equals(value) Then
                _column2 = value
                MyBase.PropertyHasChanged("Column2")
            End If
        End Set
    End Property

    Private _column3 As String = "0"
    Public Property Column3() As String
        Get
            Return _column3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If Not _column3.Equals(value) Then
                _column3 = value
                MyBase.PropertyHasChanged("Column3")
            End If
        End Set
    End Property

    Private _columns As New List(Of Col)
    ''' <summary>
    ''' Replacing the list raises a change for Column1 rather than Columns, so the length rule on
    ''' the serialized text is rechecked and the object becomes dirty. Changing items inside the
    ''' current list raises nothing.
    ''' </summary>
    Public Property Columns() As List(Of Col)
        Get
            Return _columns
        End Get
        Set(ByVal value As List(Of Col))
            _columns = value
            PropertyHasChanged("Column1")
        End Set
    End Property

    Protected Overrides Function GetIdValue() As Object

        Return _tabId

    End Function

    Private Sub AddCustomRules()


    End Sub

    Private Sub AddSharedCustomRules()

    End Sub
#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' Instance rules come only from AddCustomRules, which adds none; the shared rules are
    ''' registered in AddBusinessRules.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()


    End Sub

    Private Sub AddSharedCommonRules()

        ' Name must be non-empty and at most 64 characters; Column2 and Column3 have the same
        ' 64-character limit.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Name", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Column1", 500000))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Column2", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Column3", 64))

    End Sub

#End Region

#Region " Object Factory Methods "

    Protected Overrides Sub AddBusinessRules()

        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

    Private Sub New()
        ' Prevent direct creation.
    End Sub

    ''' <summary>
    ''' Used while a parent reads rows: the instance is marked as a child, so it is saved with its
    ''' parent rather than on its own, and it is filled from the reader's current row.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        ' Prevent direct creation.
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewContactTab() As ContactTab

        ' Runs DataPortal_Create, so the returned tab already has an id and its rules have been
        ' checked.
        Return DataPortal.Create(Of ContactTab)(Nothing)

    End Function

    Friend Shared Function GetContactTab(ByVal reader As Csla.Data.SafeDataReader) As ContactTab

        Return New ContactTab(reader)

    End Function

    Public Shared Function GetContactTab(ByVal contactTabId As Guid) As ContactTab
        Return DataPortal.Fetch(Of ContactTab)(New Criteria(contactTabId))
    End Function

    Public Shared Sub DeleteContactTab(ByVal contactTabId As Guid)
        DataPortal.Delete(New Criteria(contactTabId))
    End Sub

    ''' <summary>
    ''' RunLocal keeps creation on the client. Only a new Guid and a rule check happen here, and
    ''' because Name starts empty, the StringRequired rule leaves a new tab invalid until it is
    ''' named.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        If _tabId = Guid.Empty Then _tabId = Guid.NewGuid
        ValidationRules.CheckRules()
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Loads the single row for the criteria id. The object fetched this way is a root, because
        ' MarkAsChild is not called on this path.
        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TContactTabs.SelectOne(criteria.ContactTabId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

#End Region

#Region " Data Access Methods "

    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Copies one row into the fields without using the setters, so no change events fire. Dates
    ''' are read as UTC, and MarkOld then marks the object as stored and unchanged.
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

        Dim contacttabTable As New DataLayer.TContactTabs

        FillParameters(contacttabTable)
        contacttabTable.Insert(Me)

        ' Reading TabId back after the insert keeps this object's id in step with the row the data
        ' layer wrote.
        _tabId = contacttabTable.TabId

    End Sub

    Protected Overrides Sub DataPortal_Update()

        ' A clean object skips the database write entirely.
        If Not IsDirty Then Return

        Dim contacttabTable As New DataLayer.TContactTabs

        FillParameters(contacttabTable)

        contacttabTable.Update(Me)

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deletes by the object's own id through the same method the shared DeleteContactTab
        ' reaches.
        DataPortal_Delete(New Criteria(_tabId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)


        DataLayer.TContactTabs.Delete(criteria.ContactTabId, Settings.DelArgs(ObjectTypeID.ContactTabId))

    End Sub

    Private Sub FillParameters(ByVal tabTable As DataLayer.TContactTabs)

        tabTable.Name = _name
        tabTable.TabId = _tabId
        ' Column1 is read through the property, so the current Columns list is serialized at save
        ' time.
        tabTable.Column1 = Column1
        tabTable.Column2 = _column2
        tabTable.Column3 = _column3

    End Sub

#End Region

#Region " Private Classes "

    ''' <summary>
    ''' The criteria object is serializable because it travels through the data portal.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ContactTabId As Guid
        Public Sub New(ByVal tabId As Guid)
            Me.ContactTabId = tabId
        End Sub
    End Class

#End Region

End Class
