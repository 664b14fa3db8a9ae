' Supplies Account lists to a generic data provider base and picks how to load them from the
' lookup object or list criteria the base class holds. FillCore fills mAccounts and copies the
' provider's Seed onto each account. The save, add, delete, dirty and refresh overrides then act
' on that same collection, and they fall back to False, a direct save or no action while it is
' still Nothing. RequestRefreshOfContentView maps change notifications onto the loaded accounts
' and returns the affected items. CreateDataQuery serves the LINQ path instead of a loaded list.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports System.ComponentModel

Public Class AccountsDataProvider
    Inherits DataProvider(Of Account)

#Region "Properties"

    ''' <summary>
    ''' Collection loaded by FillCore; it stays Nothing until a fill has run, which is why every
    ''' other override checks it first.
    ''' </summary>
    Friend WithEvents mAccounts As Accounts

    Protected Overrides ReadOnly Property DataObjectCollection() As BindingList(Of Account)
        Get
            Return mAccounts
        End Get
    End Property

#End Region


    ''' <summary>
    ''' isLinq: the provider feeds a LINQ query (DevX view) rather than a loaded list.
    ''' </summary>
    Public Sub New(ByVal isLinq As Boolean)
        MyBase.New(New DataProviderArgs With {.IsLinq = isLinq})
    End Sub

    ''' <summary>
    ''' The lookup object as the type FillCore has just tested it for.
    ''' </summary>
    Private Function GetLookupObj(Of TLookup)() As TLookup
        ' DirectCast throws InvalidCastException on a mismatch, so callers must test the type of
        ' LookupObject first.
        Return DirectCast(Me.LookupObject, TLookup)
    End Function

#Region "Methods"

#Region "Overriden"

    ''' <summary>
    ''' The lookup object is checked before the list criteria, and the first matching type wins.
    ''' Every path that reaches the criteria block sets processed, so the function always returns
    ''' True.
    ''' </summary>
    Protected Overrides Function FillCore(ByVal asyncHost As IAsyncOpHost, ByVal extendedConditions As ExtendedConditions) As Boolean
        Dim processed As Boolean = False

        If Me.LookupObject IsNot Nothing Then
            ' A ready-made sequence of accounts is wrapped as it is, with no query run.
            If TypeOf Me.LookupObject Is IEnumerable(Of Account) Then
                mAccounts = New Accounts(DirectCast(Me.LookupObject, IEnumerable(Of Account)), False)
                processed = True
            ElseIf TypeOf Me.LookupObject Is Account Then
                Dim item As Account = GetLookupObj(Of Account)()

                ' A single account is turned into its serialized info, and that info is used as
                ' the search key.
                mAccounts = Accounts.FindAccounts(item.GetSerializedInfo())
                processed = True
            ElseIf TypeOf Me.LookupObject Is AccountFullInfo Then
                Dim si As AccountFullInfo = GetLookupObj(Of AccountFullInfo)()
                mAccounts = Accounts.FindAccounts(si)
                processed = True
            ElseIf TypeOf Me.LookupObject Is Object() Then
                ' The array is read by position: name at 0, team ids at 1, group ids at 2. Fewer
                ' than three elements throws, and a non-Guid element fails the For Each cast.
                Dim data() As Object = GetLookupObj(Of Object())()

                Dim name As String = CStr(data(0))
                Dim teams As Array = CType(data(1), Array)
                Dim groups As Array = CType(data(2), Array)

                Dim authTeams As New List(Of Guid)
                ' A Nothing team or group array produces an empty id list instead of an exception.
                If teams IsNot Nothing Then
                    For Each id As Guid In teams
                        authTeams.Add(id)
                    Next
                End If
                Dim authGroups As New List(Of Guid)
                If groups IsNot Nothing Then
                    For Each id As Guid In groups
                        authGroups.Add(id)
                    Next
                End If

                ' Only CoreName is filled in; the four empty strings and the two id lists are the
                ' other search inputs.
                Dim info As New AccountFullInfo
                info.Info.CoreName = name
                mAccounts = Accounts.FindAccounts(info, "", "", "", "", authTeams, authGroups)
                processed = True
            End If
        End If

        If Not processed Then
            Dim findCrit As FindAccountsCriteria = TryCast(Me.ListCrit, FindAccountsCriteria)
            If findCrit IsNot Nothing Then
                ' Supplied conditions overwrite Cond on the shared criteria object; otherwise its
                ' existing Cond is kept.
                If extendedConditions IsNot Nothing Then
                    findCrit.Cond = extendedConditions
                End If

                mAccounts = Accounts.FindAccounts(findCrit, asyncHost)
                processed = True
            Else
                Dim accCriteria As Accounts.AccountListCrit = _
                         TryCast(Me.ListCrit, Accounts.AccountListCrit)
                If accCriteria IsNot Nothing Then
                    mAccounts = Accounts.GetAccounts(accCriteria)
                Else
                    ' When neither criteria type matches, every account is loaded.
                    mAccounts = Accounts.GetAccounts
                End If
                processed = True
            End If
        End If
        If mAccounts IsNot Nothing Then
            For Each acc As Account In mAccounts
                acc.Seed = Me.Seed
            Next
        End If
        Return processed
    End Function

    ''' <summary>
    ''' Returns Nothing when nothing is loaded or no item is affected. For Account notifications,
    ''' each id gives one Delete or Change result, and other update modes add nothing. For other
    ''' object types, the owning account is looked up through IAccountRefObject.AccountId when
    ''' ReplaceItem fails or the mode is Delete. Example: a Change for an object with AccountId X
    ''' that ReplaceItem rejects returns account X only if Refresh(obj) returns True.
    ''' </summary>
    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As Guid, _
     ByVal objectType As BusinessObjectType, ByVal updateMode As ObjectUpdateMode, _
     ByRef obj As Object) As Object()
        If Me.mAccounts IsNot Nothing Then
            Dim res As New List(Of Object)
            Select Case objectType
                Case BusinessObjectType.Account
                    Select Case updateMode
                        Case ObjectUpdateMode.Delete
                            For Each id As Guid In ids
                                res.Add(mAccounts.RequestUpdateContentViewOnDelete(id))
                            Next
                        Case ObjectUpdateMode.Change
                            For Each id As Guid In ids
                                res.Add(mAccounts.RequestUpdateContentViewOnUpdate(id, obj))
                            Next
                    End Select
                    Exit Select
                Case Else
                    If Not mAccounts.ReplaceItem(obj) OrElse _
                     updateMode = ObjectUpdateMode.Delete Then
                        If TypeOf obj Is IAccountRefObject Then
                            Dim acc As Guid = CType(obj, IAccountRefObject).AccountId
                            Dim item As Account = mAccounts.Find(acc)
                            If item IsNot Nothing Then
                                If item.Refresh(obj) OrElse updateMode <> ObjectUpdateMode.Change Then
                                    res.Add(item)
                                End If
                            End If
                        End If
                    End If
                    Exit Select
            End Select

            ' The per-id Request calls can yield Nothing, and those entries are dropped so callers
            ' receive only real items.
            res.RemoveAll(AddressOf IsNothing)
            If (res.Any()) Then
                Return res.ToArray()
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        If Me.mAccounts IsNot Nothing Then
            Me.mAccounts.SaveObject()
        End If
        ' Reports success whether or not there was a loaded collection to save.
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Account)
        ' With no loaded list, the item is accepted and saved at once; otherwise it joins the list
        ' and is saved later by UpdateCore.
        If (Me.mAccounts Is Nothing) Then
            item.AcceptAndSave()
        Else
            Me.mAccounts.AddItem(item)
        End If
    End Sub

    Public Overrides Function CreateDataQuery(ByVal source As IDisposable) As System.Linq.IQueryable
        ' Throws InvalidCastException unless source is a ClarityGridDataContext.
        Return DirectCast(source, WellaBex.BusinessLayer.Linq.ClarityGridDataContext).WrapAccounts
    End Function

    Protected Overrides Function DeleteCore(ByVal item As Account) As Boolean
        If Me.mAccounts Is Nothing Then Return False
        Return Me.mAccounts.Remove(item)
    End Function

    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If mAccounts Is Nothing Then Return False
            Return Me.mAccounts.IsDirty
        End Get
    End Property

#End Region

#End Region

End Class
