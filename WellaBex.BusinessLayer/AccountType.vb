' Editable account type with a name, description, display order and enabled flag, stored in
' TAccountTypes and usable either on its own or as a child of a parent list. New objects come from
' NewAccountType through the data portal; existing ones come from a fetch by id, from a reader
' row, or by copying an AccountTypeInfo. Saving goes through the base class to DataPortal_Insert
' or DataPortal_Update, while DeleteSelf deletes the stored row of a clean saved item and marks it
' new again. ICharacteristic and IOrderedEditableDetail expose name, description, order and
' enabled state to code that handles such details generically.
Imports Csla
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class AccountType
    Inherits CslaBusinessBase(Of AccountType)
    Implements ICharacteristic
    Implements IOrderedEditableDetail
    Implements IHasAuditInfo

#Region " Business Methods "

#Region "Initialisation"

    ''' <summary>
    ''' Copies a read-only AccountTypeInfo into an editable child without a database call; the audit
    ''' dates are not copied and keep their default value.
    ''' </summary>
    Friend Sub New(ByVal info As AccountTypeInfo)

        MarkAsChild()
        _accountTypeId = info.AccountTypeId
        _name = info.Name
        _description = info.Description
        _order = info.Order
        _enabled = info.Enabled
        ' Marks the copy as existing, so saving it updates the row instead of inserting a new one.
        MarkOld(True)
    End Sub

#End Region

    <System.ComponentModel.DataObjectField(True, True)> _
        Public ReadOnly Property AccountTypeId() As Guid
        Get
            Return _accountTypeId
        End Get
    End Property
    Private _accountTypeId As Guid = Guid.Empty


    Public Property Name() As String Implements ICharacteristic.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Null becomes an empty string, which the StringRequired rule on Name then reports as
            ' missing.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _name As String = String.Empty


    Public Property Description() As String Implements IOrderedEditableDetail.Description, ICharacteristic.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _description <> value Then
                _description = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _description As String = String.Empty


    Public Property Order() As Integer Implements IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            ' Equal values raise nothing, so setting the current order does not mark the object
            ' dirty.
            If _order <> value Then
                _order = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    Private _order As Integer = 0


    Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            If _enabled <> value Then
                _enabled = value
                PropertyHasChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' New account types start enabled.
    ''' </summary>
    Private _enabled As Boolean = True

#End Region    ' Business Methods

#Region " Validation Rules and Shared Business Methods "

    Protected Overrides Function GetIdValue() As Object

        Return _accounttypeId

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
        ' Name is required and limited to 32 characters; Description may be empty but at most
        ' 1024.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region ' Business Rules and Shared Business Methods

#Region " Factory Methods and Constructors "

    ' default ctor for DataPortal
    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewAccountType(ByVal isChild As Boolean) As AccountType
        ' The create runs through the data portal so DataPortal_Create assigns a key and checks
        ' rules; isChild then decides whether the object is saved by a parent or on its own.
        Dim a As AccountType = DataPortal.Create(Of AccountType)(Nothing)
        If (isChild) Then
            a.MarkAsChild()
        End If
        Return a
    End Function

    Friend Shared Function GetAccountType(ByVal reader As Csla.Data.SafeDataReader) As AccountType
        Return New AccountType(reader)
    End Function

    Public Shared Function GetAccountType(ByVal accounttypeId As Guid) As AccountType
        Return DataPortal.Fetch(Of AccountType)(New Criteria(accounttypeId))
    End Function

    Public Shared Sub DeleteAccountType(ByVal accounttypeId As Guid)
        DataPortal.Delete(New Criteria(accounttypeId))
    End Sub

#End Region ' Factory Methods and Constructors

#Region " Fetch/Insert/Update/Delete Overrides "

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' Runs on the client without a server call and assigns a key only when none is set. Like
        ' AccountTab, rules are checked here.
        If _accounttypeId = Guid.Empty Then _accounttypeId = Guid.NewGuid()
        ValidationRules.CheckRules()

    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TAccountTypes.SelectOne(criteria.AccountTypeId))
            ' A missing row raises KeyNotFoundException instead of returning an empty object.
            If Not dr.Read() Then _
                Throw New System.Collections.Generic.KeyNotFoundException("Account type not found.")
            FetchObject(dr)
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
        _accounttypeId = dr.GetGuid("AccountTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' Order is read as a 16-bit value and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        ' Marks the loaded object as existing so its next save runs DataPortal_Update.
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim accounttypeTable As New TAccountTypes
        FillParameters(accounttypeTable)

        accounttypeTable.Insert(Me)
        ' Reads the key back from the table object after the insert so the object keeps whatever
        ' key was stored.
        _accounttypeId = accounttypeTable.AccountTypeId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' This method lets you save your object hierarchy by issuing Insert / Update / Delete statements to your database
        ' So your method needs to work out what is new, existing or must be deleted and take the appropriate data access action
        If IsDirty Then
            Dim accounttypeTable As New TAccountTypes
            FillParameters(accounttypeTable)

            accounttypeTable.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_accounttypeId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Deletes by key only; no extra delete arguments are passed here.
        TAccountTypes.Delete(criteria.AccountTypeId)
    End Sub

    Friend Sub DeleteSelf(ByVal accounttypes As AccountTypes)
        ' Only a clean, already-saved item deletes its row; a dirty or new item is left unchanged.
        If Me.IsDirty Then

        ElseIf Me.IsNew Then

        Else
            DataPortal_DeleteSelf()
            ' Marking the item new after its row is deleted means a later save would insert it
            ' again.
            Me.MarkNew()
        End If
    End Sub

    Private Sub FillParameters(ByVal accountTypeTable As TAccountTypes)
        accountTypeTable.Name = _name
        accountTypeTable.Description = _description
        accountTypeTable.Order = _order
        accountTypeTable.Enabled = _enabled
        ' The key is passed along with the editable fields so the data layer receives it for both
        ' insert and update.
        accountTypeTable.AccountTypeId = _accountTypeId
    End Sub

#End Region ' Fetch/Insert/Update/Delete Overrides

#Region "Misc Functions"
    Public Overrides Function ToString() As String
        Return _name
    End Function

    ''' <summary>
    ''' Gives ICharacteristic the same key that Id and GetIdValue return.
    ''' </summary>
    Public Function GetId() As Guid Implements ICharacteristic.GetId
        Return _accountTypeId
    End Function

    ''' <summary>
    ''' Private explicit implementation so IHasName.Name reads the name without adding a second
    ''' public member.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _accountTypeId
        End Get
    End Property

#End Region

#Region " Child Classes/Enumerations "

    <Serializable()> _
    Private Class Criteria

        Public AccountTypeId As Guid

        Public Sub New(ByVal accounttypeId As Guid)
            Me.AccountTypeId = accounttypeId
        End Sub

    End Class

#End Region ' Child Classes/Enumerations

End Class
