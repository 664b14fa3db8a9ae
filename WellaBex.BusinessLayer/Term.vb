' CSLA business object for one term: a Guid id plus text of 1 to 256 characters, with creation and
' last-edit dates read from storage. The factory methods go through DataPortal, which invokes the
' DataPortal_* methods, and these in turn call the TTerms table class. FetchObject loads the
' fields either from a reader row or from another Term, and then marks the object old. Refresh
' uses the second path to copy a fresh instance's state into this one.
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla

<Serializable()> _
Public Class Term
    Inherits CslaBusinessBase(Of Term)
    Implements IRefreshableObject, IHasName, IHasAuditInfo

#Region " Business Methods "

    <ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property TermId() As Guid
        Get
            Return _termId
        End Get
    End Property

    Private _termId As Guid = Guid.Empty
    Private _term As String = String.Empty

    Public Property Term() As String
        Get
            Return _term
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string. PropertyHasChanged runs only on a real change,
            ' so assigning the same text does not mark the object dirty.
            If value Is Nothing Then value = String.Empty
            If _term <> value Then
                _term = value
                PropertyHasChanged("Term")
            End If
        End Set
    End Property

#End Region

#Region " Business Rules "

    Protected Overrides Function GetIdValue() As Object
        Return _termId
    End Function


    Private Sub AddCustomRules()
        'not availabled
    End Sub

    Private Sub AddSharedCustomRules()
        'not availabled
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' StringRequired rejects an empty term, and the setter turns Nothing into "", so a new
        ' Term stays invalid until text is set. Text longer than 256 characters also breaks a
        ' rule.
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Term")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Term", 256))

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region


#Region " Constructors "
    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        ' Objects built from a parent's reader are child objects, which CSLA saves through their
        ' parent rather than through their own Save.
        Me.MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewTerm() As Term
        ' DataPortal_Create carries RunLocal, so it runs in the calling process. It assigns a new
        ' Guid and checks the rules.
        Return DataPortal.Create(Of Term)(Nothing)
    End Function

    Friend Shared Function GetTerm(ByVal reader As Csla.Data.SafeDataReader) As Term
        Return New Term(reader)
    End Function

    Public Shared Function GetTerm(ByVal termId As Guid) As Term
        ' Guid.Empty returns Nothing without a database call. When no row matches, the fetched
        ' object still leaves with the requested id (set just below) and an empty term.
        If termId = Guid.Empty Then
            Return Nothing
        Else
            Dim obj As Term = DataPortal.Fetch(Of Term)(New Criteria(termId))
            If obj._termId <> termId Then
                obj._termId = termId
            End If
            Return obj
        End If
    End Function

    Public Overloads Shared Sub DeleteTerm(ByVal decisionroleId As Guid)
        DataPortal.Delete(New Criteria(decisionroleId))
    End Sub
#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria
        Public TermId As Guid
        Public Sub New(ByVal termId As Guid)
            Me.TermId = termId
        End Sub
    End Class

    <Csla.RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' An id that is already set is kept. Otherwise a new Guid is drawn, so the object has its
        ' key before it is inserted.
        If (Me._termId.Equals(Guid.Empty)) Then Me._termId = Guid.NewGuid
        ValidationRules.CheckRules()
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As New SafeExclusiveDataReader(TTerms.SelectOne(criteria.TermId))
            If reader.Read Then
                FetchObject(reader)
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Private _creationDate As DateTime

    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private _lastEditDate As DateTime

    Private Overloads Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, Optional ByVal obj As Term = Nothing)

        If obj Is Nothing Then
            _termId = dr.GetGuid("TermId")
            _term = dr.GetString("Term")
            _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
            _creationDate = dr.GetDateTimeUtc("CreationDate")

        Else
            _term = obj._term
            _termId = obj._termId
            _lastEditDate = obj._lastEditDate
            _creationDate = obj._creationDate

        End If

        ' Marks the object as loaded from storage, so a later save runs DataPortal_Update rather
        ' than DataPortal_Insert.
        Me.MarkOld(True)

    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim termTable As New TTerms
        FillParameters(termTable)
        termTable.Insert(Me)
        ' The object takes back whatever TermId the TTerms instance holds after Insert.
        _termId = termTable.TermId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' A clean object skips the database write entirely.
        If IsDirty Then
            Dim termTable As New TTerms
            FillParameters(termTable)
            termTable.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_termId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        TTerms.Delete(criteria.TermId, Settings.DelArgs(ObjectTypeID.TermId))
    End Sub

    ''' <summary>
    ''' Does nothing for an object with unsaved edits or one that was never stored. Otherwise it
    ''' deletes the row and marks the object new, so a later save would insert it again.
    ''' </summary>
    Friend Overloads Sub DeleteSelf(ByVal decisionroles As Terms)
        If IsDirty Then Exit Sub
        If IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Private Sub FillParameters(ByVal termTable As TTerms)
        termTable.Term = _term
        termTable.TermId = _termId

    End Sub

#End Region

#Region "Overriden Base Class methods"

    Public Overrides Function ToString() As String
        Return _term
    End Function
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return Me.TermId
        End Get
    End Property

#End Region

#Region "Refresh Code"

    Public Function Refresh(ByVal sourceCopy As Object, ByVal options As WellaBex.RefreshObjectOptions) As Boolean Implements IRefreshableObject.Refresh
        Return Refresh(sourceCopy)
    End Function
    Public Function Refresh(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.Refresh

        If TypeOf sourceCopy Is Term Then
            ' Passing Nothing as the reader makes FetchObject copy the fields from the other Term.
            ' Any other type returns False and changes nothing.
            FetchObject(Nothing, CType(sourceCopy, Term))
            Return True
        Else
            Return False

        End If

    End Function

    ''' <summary>
    ''' Has no body, so it returns False, the default Boolean.
    ''' </summary>
    Private Function IRefreshableObject_RefreshSubObject(ByVal sourceCopy As Object) As Boolean Implements WellaBex.IRefreshableObject.RefreshSubObject

    End Function

#End Region


#Region " IBusinessObject Members "

    Private ReadOnly Property Name() As String Implements IHasName.Name
        Get
            Return _term
        End Get
    End Property


#End Region
End Class
