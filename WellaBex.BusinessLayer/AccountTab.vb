' Represents one editable account tab definition with a name and three column strings, loaded from
' and saved to the TAccountTabs table through the CSLA data portal. Column1 is not held as text in
' memory: FetchObject parses it into the Columns list with Col.GetColList, and the Column1 getter
' rebuilds the text with Col.GetColString, which FillParameters writes back on save. Callers
' create tabs with NewAccountTab, load them with GetAccountTab and save through the base class,
' which routes new objects to DataPortal_Insert and existing ones to DataPortal_Update. The reader
' constructor instead builds a child from a row of a parent's query.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Validation

<Serializable()> _
Public Class AccountTab
    Inherits CslaBusinessBase(Of AccountTab)
    Implements IHasAuditInfo

#Region " Business Methods "

#Region "Properties"

    ''' <summary>
    ''' The base-class identity and the TabId property read the same key field, so changing TabId
    ''' also changes Id and GetIdValue.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _tabId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property TabId() As Guid
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            ' Assigning the key raises no change notification, so it neither marks the object
            ' dirty nor reruns rules.
            _tabId = value
        End Set
    End Property
    Private _tabId As Guid = Guid.Empty


    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Null is stored as an empty string, so the StringRequired rule on Name reports a
            ' missing value instead of meeting a null.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _name As String = String.Empty


    Public Property Column1() As String
        Get
            If _columns Is Nothing Then Return ""
            ' Computed on each read from the current Columns list, so the text always matches the
            ' list; a null list yields an empty string.
            Return Col.GetColString(_columns)
        End Get
        Set(ByVal value As String)
            ' Do nothing.
        End Set
    End Property
    Private _column1 As String = String.Empty


    Public Property Column2() As String
        Get
            Return _column2
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _column2 <> value Then
                _column2 = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' New tabs start with "0" in Column2 and Column3, while Name starts empty.
    ''' </summary>
    Private _column2 As String = "0"


    Public Property Column3() As String
        Get
            Return _column3
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _column3 <> value Then
                _column3 = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _column3 As String = "0"

    Public Property Columns() As List(Of Col)
        Get
            Return _columns
        End Get
        Set(ByVal value As List(Of Col))
            _columns = value
            ' Change is reported under Column1's name because that text is derived from this list,
            ' so the Column1 length rule is rechecked and the object is marked dirty; editing
            ' items inside the list without reassigning it raises nothing.
            PropertyHasChanged("Column1")
        End Set
    End Property
    Private _columns As New List(Of Col)


#End Region ' Properties

#Region " Validation Rules and Shared Business Methods "

    Protected Overrides Function GetIdValue() As Object

        Return _tabId

    End Function

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ' Instance validation rules
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' These rules are added through AddBusinessRules, so they apply to every instance: Name
        ' must be non-empty and at most 64 characters, and the serialised Column1 text may reach
        ' 500000.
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

#End Region ' Validation Rules and Shared Business Methods

#Region "Initialisation"

    ' default ctor for DataPortal
    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        ' Objects built from a reader belong to a parent collection and are saved through it
        ' rather than on their own.
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewAccountTab() As AccountTab
        ' Going through the data portal runs the RunLocal DataPortal_Create below, which assigns a
        ' fresh key.
        Return DataPortal.Create(Of AccountTab)(Nothing)
    End Function

    Friend Shared Function GetAccountTab(ByVal reader As Csla.Data.SafeDataReader) As AccountTab
        Return New AccountTab(reader)
    End Function

    Public Shared Function GetAccountTab(ByVal accountTabId As Guid) As AccountTab
        Return DataPortal.Fetch(Of AccountTab)(New Criteria(accountTabId))
    End Function

    Public Shared Sub DeleteAccountTab(ByVal accountTabId As Guid)
        DataPortal.Delete(New Criteria(accountTabId))
    End Sub

#End Region ' Factory Methods

#Region " Fetch/Insert/Update/Delete Overrides "

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' Rules are checked before the key is assigned; a new tab fails the Name rule until a name
        ' is set, because Name starts empty.
        ValidationRules.CheckRules()
        ' Only an empty key is replaced, so a key already present survives.
        If _tabId = Guid.Empty Then _tabId = Guid.NewGuid()

    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TAccountTabs.SelectOne(criteria.AccountTabId))
            dr.Read()
            FetchObject(dr)
            ' Rules are checked after loading so broken rules in stored data show on the fetched
            ' object.
            ValidationRules.CheckRules()
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Private _creationDate As Date

    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private _lastEditDate As Date

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _tabId = dr.GetGuid("TabId")
        _name = dr.GetString("Name")
        _columns = Col.GetColList(dr.GetString("Column1"))
        _column2 = dr.GetString("Column2")
        _column3 = dr.GetString("Column3")
        ' Audit dates are only read here; FillParameters never writes them, so they change on the
        ' object only when it is fetched again.
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        ' Marks the loaded object as existing so its next save goes through DataPortal_Update
        ' instead of DataPortal_Insert.
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim tabTable As New TAccountTabs
        FillParameters(tabTable)

        tabTable.Insert(Me)
        ' The key is read back from the table object after the insert, so the object keeps
        ' whatever key the insert stored.
        _tabId = tabTable.TabId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' This method lets you save your object hierarchy by issuing Insert / Update / Delete statements to your database
        ' So your method needs to work out what is new, existing or must be deleted and take the appropriate data access action
        Dim tabTable As New TAccountTabs
        ' A clean object issues no update.
        If IsDirty Then
            FillParameters(tabTable)
            tabTable.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Builds a Criteria from the current key so deleting an object and deleting by id take the
        ' same path.
        DataPortal_Delete(New Criteria(_tabId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' The extra delete arguments are looked up in Settings by this object type's id.
        TAccountTabs.Delete(criteria.AccountTabId, Settings.DelArgs(ObjectTypeID.AccountTabID))
    End Sub

    Private Sub FillParameters(ByVal tabTable As TAccountTabs)
        tabTable.Name = _name
        tabTable.TabId = _tabId
        ' Uses the Column1 property, not the _column1 field, so the text written is the one
        ' serialised from Columns.
        tabTable.Column1 = Me.Column1
        tabTable.Column2 = _column2
        tabTable.Column3 = _column3
    End Sub

#End Region ' Fetch/Insert/Update/Delete Overrides

#Region " Child Classes/Enumerations "

    <Serializable()> _
    Private Class Criteria

        Public AccountTabId As Guid

        Public Sub New(ByVal accountTabId As Guid)
            Me.AccountTabId = accountTabId
        End Sub

    End Class

#End Region ' Child Classes/Enumerations

#End Region ' Business Methods

End Class
