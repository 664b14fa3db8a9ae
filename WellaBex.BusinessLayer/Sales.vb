' Exposes sales orders as a Csla child collection of Sale items, plus shared helpers for
' reporting, cached snapshots and financial-calendar date ranges. Loading goes through the data
' portal: GetSales calls DataPortal_Fetch, which reads orders from TOrders and keeps only rows the
' current user may see. Saving is driven by a parent Account or Contact calling Update, which
' deletes removed items, then inserts or updates the remaining ones. The financial year end is a
' stored option read by EndOfFinYearInMonth, and GetStartYear, GetStartQuarter and
' FindSalesCriteria.ResolveDate all derive period boundaries from it.
Imports System.Linq
Imports WellaBex.Reporting
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.GCF

<Serializable()>
Partial Public Class Sales
    Inherits CslaBusinessIndexedCollection(Of Sales, Sale)
    Implements IUpdateableChild(Of Account), IUpdateableChild(Of Contact)

#Region " Business Methods "
    ''' <summary>
    ''' Delegates directly to TOrders for the count of orders in the given date range.
    ''' </summary>
    Public Shared Function CountAllSales(date_start As Date,
        date_end As Date) As Integer
        Return TOrders.CountAllOrders(date_start, date_end)
    End Function
    Public Shared Function GetAllSales(date_start As Date, date_end As Date) As DataTable
        ' Wraps the two dates in reporting parameters so both overloads share one query path.
        Dim queryParameters As ReportingParameters = New ReportingParameters(date_start, date_end)
        Return GetAllSales(queryParameters)
    End Function
    Public Shared Function GetAllSales(ByVal queryParameters As IReportingParameters) As DataTable
        ' Transformed column names of the multi-type type and product properties for accounts and
        ' contacts, passed to the order query alongside the custom field lists of sales, contacts
        ' and accounts.
        Dim accField As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim accProd As String = AccountsSnapshotHelper.TransformFieldName(AccountsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)
        Dim cntField As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, True)
        Dim cntProd As String = ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, True)

        Return TOrders.SelectAllOrders(SalesSnapshotHelper.GetCustomFields(),
                                       ContactsSnapshotHelper.GetCustomFields(False), AccountsSnapshotHelper.GetCustomFields(False),
                                           ObjectTypeID.SaleID, queryParameters, accField, accProd, cntField, cntProd)
    End Function

    ''' <summary>
    ''' Looks up the sale whose ID is the sub-object's SourceObjectID; returns Nothing if the
    ''' argument is not an ISubObject or if Find throws, in which case the exception is logged.
    ''' </summary>
    Public Overrides Function FindObjectBySubObject(newObject As Object) As Sale
        If (TypeOf newObject Is ISubObject) Then
            Try
                Return Find(DirectCast(newObject, ISubObject).SourceObjectID)
            Catch ex As Exception
                LogService.Log(ex, "")
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The id of the option that keeps the last month of the financial year.
    ''' </summary>
    Private Shared ReadOnly PROP_END_OF_FIN_YEAR As New Guid("4CBD9756-AC6F-4CFA-BFEA-8605083F7FAC")

    ''' <summary>
    ''' The setter stores the value as an Int32 option in the database and then refreshes
    ''' GlobalCache, so the getter reads the new value at once. The setter does no range check.
    ''' </summary>
    Public Shared Property EndOfFinYearInMonth As Integer
        Set(value As Integer)
            Dim end_of_fin_year As New TOption
            end_of_fin_year.ID = PROP_END_OF_FIN_YEAR
            end_of_fin_year.ValueType = DAL.DatabaseFieldTypes.Int32
            end_of_fin_year.ValueNumber = value
            end_of_fin_year.Update(Nothing)
            GlobalCache.Update(end_of_fin_year)
        End Set
        Get
            Dim _EndOfFinYearInMonth As COptionValue = GlobalCache.Instance.GetOption(PROP_END_OF_FIN_YEAR)
            Dim IntValue As Integer
            ' A missing value or one outside 1 to 12 falls back to 12, meaning the financial year
            ' matches the calendar year.
            If (_EndOfFinYearInMonth.ValueNumber IsNot Nothing) Then
                IntValue = CInt(_EndOfFinYearInMonth.ValueNumber.Value)
                If (IntValue >= 1 AndAlso IntValue <= 12) Then
                    Return IntValue
                End If
            End If
            Return 12
        End Get
    End Property

    ''' <summary>
    ''' Returns the first day of the financial year holding dt. With the year ending in month 3, a
    ''' date in February of year Y gives April 1 of Y-1, and a date in May of year Y gives April 1
    ''' of Y.
    ''' </summary>
    Public Shared Function GetStartYear(dt As Date) As Date
        Dim EndOfFinYear As Integer = Sales.EndOfFinYearInMonth
        If (EndOfFinYear = 12 Or EndOfFinYear = 0) Then
            Return New Date(dt.Year, 1, 1)
        ElseIf (EndOfFinYear >= dt.Month) Then
            Return New Date(dt.Year - 1, EndOfFinYear + 1, 1)
        Else
            Return New Date(dt.Year, EndOfFinYear + 1, 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the first day of the financial quarter holding dt. Quarters start in months
    ''' congruent to start modulo 3, where start is one past the year-end month modulo 3. Example
    ''' with the year ending in January: start is 2, a January date gives current 1, raised to 4,
    ''' and 2 - 4 moves back two months to November 1 of the prior year.
    ''' </summary>
    Public Shared Function GetStartQuarter(dt As Date) As Date
        Dim ct As Integer = dt.Month
        Dim start As Integer = (EndOfFinYearInMonth Mod 3) + 1
        Dim startDate As Date = New Date(dt.Year, ct, 1)
        Dim current As Integer = ct Mod 3

        ' Brings current into the range start to start+2 so the difference counts months since the
        ' quarter began.
        If (current < start) Then current += 3

        If (current > start) Then
            Return startDate.AddMonths(start - current)
        Else
            Return startDate
        End If

    End Function

    Public Shared ReadOnly Property Supported As Boolean
        Get
            Return TOrders.Supported
        End Get
    End Property

    ''' <summary>
    ''' PrepareFields must run before ValidateSnapshotFields; the Using block disposes the helper
    ''' afterwards.
    ''' </summary>
    Public Shared Function ValidateCachedSnapshot() As Boolean
        Using helper As New SalesSnapshotHelper()
            helper.PrepareFields()
            Return helper.ValidateSnapshotFields()
        End Using
    End Function

    Public Shared Function GetSalesExtFieldNames() As DAL.DatabaseFieldInfo()
        Return SalesSnapshotHelper.GetCustomFields()
    End Function

    Public Shared Sub CreateCachedSnapshot()
        Using helper As New SalesSnapshotHelper()
            helper.DoWork()
        End Using
    End Sub

    ''' <summary>
    ''' The new item is marked as a child before it is added, so it is saved through the parent's
    ''' Update rather than on its own.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As Sale = Sale.NewSale()

        item.MarkChild()
        Add(item)

        Return item
    End Function
#End Region

#Region " Nested Classes "
    <Serializable>
    Partial Public Structure FindSalesCriteria
        ''' <summary>
        ''' All date, status, rep and source properties read and write this wrapped object; only
        ''' Search and DateSearchMode are held by the structure itself.
        ''' </summary>
        Private _innerObj As OrderSearchCriteria
        Public Property SourceObjectID As Guid
            Set(value As Guid)
                _innerObj.SourceObjectID = value
            End Set
            Get
                Return _innerObj.SourceObjectID
            End Get
        End Property
        Public Property SourceObjectTypeID As Guid
            Set(value As Guid)
                _innerObj.SourceObjectTypeID = value
            End Set
            Get
                Return _innerObj.SourceObjectTypeID
            End Get
        End Property
        ''' <summary>
        ''' The words to look for in the sales (not part of the inner object).
        ''' </summary>
        Public Property Search As String
        Friend ReadOnly Property InnerObj As OrderSearchCriteria
            Get
                Return _innerObj
            End Get
        End Property
        Public Property DateSearchMode As String
        ''' <summary>
        ''' Turns DateSearchMode into DateMin and DateMax, with DateMax one period after DateMin. A
        ''' code that matches no case leaves both dates unchanged.
        ''' </summary>
        Public Sub ResolveDate()
            Dim today As Date = System.DateTime.Today
            Dim EndOfFinYear As Integer = Sales.EndOfFinYearInMonth
            Select Case DateSearchMode
                Case "W"
                    ' Weeks start on Monday; since DayOfWeek counts Sunday as 0, Sunday steps back
                    ' six days, and any other day steps back DayOfWeek minus 1 days, so a
                    ' Wednesday goes back two.
                    If (today.DayOfWeek = DayOfWeek.Sunday) Then
                        DateMin = today.AddDays(-6)
                    Else
                        DateMin = today.AddDays(Fix(DayOfWeek.Monday) - today.DayOfWeek)
                    End If
                    DateMax = DateMin.Value.AddDays(7)

                Case "M"
                    DateMin = New Date(today.Year, today.Month, 1)
                    DateMax = DateMin.Value.AddMonths(1)

                Case "Q"
                    DateMin = Sales.GetStartQuarter(today)
                    DateMax = DateMin.Value.AddMonths(3)
                Case "Y"
                    DateMin = Sales.GetStartYear(today)
                    DateMax = DateMin.Value.AddYears(1)

                ' Last week ends on this week's Monday, found as in the "W" case, and starts seven
                ' days before it.
                Case "LW"
                    Me.DateSearchMode = "LW"
                    If (today.DayOfWeek = DayOfWeek.Sunday) Then
                        DateMax = today.AddDays(-6)
                    Else
                        DateMax = today.AddDays(Fix(DayOfWeek.Monday) - today.DayOfWeek)
                    End If
                    DateMin = DateMax.Value.AddDays(-7)

                Case "LM"
                    DateMax = New Date(today.Year, today.Month, 1)
                    DateMin = DateMax.Value.AddMonths(-1)

                Case "LQ"
                    ' Shifting today back three months lands inside the previous financial
                    ' quarter, whose start is then found.
                    DateMin = Sales.GetStartQuarter(today.AddMonths(-3))
                    DateMax = DateMin.Value.AddMonths(3)

                Case "LY"
                    ' Shifting back one year lands inside the previous financial year.
                    DateMin = Sales.GetStartYear(today.AddYears(-1))
                    DateMax = DateMin.Value.AddYears(1)
            End Select
        End Sub

        Public Property DateMin As Date?
            Set(value As Date?)
                _innerObj.dateMin = value
            End Set
            Get
                Return _innerObj.dateMin
            End Get
        End Property
        Public Property DateMax As Date?
            Set(value As Date?)
                _innerObj.dateMax = value
            End Set
            Get
                Return _innerObj.dateMax
            End Get
        End Property
        Public Property StatusIDs As Guid()
            Set(value As Guid())
                _innerObj.status = value
            End Set
            Get
                Return _innerObj.status
            End Get
        End Property
        Public Property SalePersons As Guid()
            Set(value As Guid())
                _innerObj.reps = value
            End Set
            Get
                Return _innerObj.reps
            End Get
        End Property

    End Structure

    Private Class FindCriteria
        Public AccountName As String
        Public Product As String
        Public SalesStage As String
        Public Sub New(accountName As String, product As String, salesStage As String)
            Me.Product = product
            Me.SalesStage = salesStage
            Me.AccountName = accountName
        End Sub
    End Class

#End Region


#Region " Factory Methods "
    ''' <summary>
    ''' Lazily built by Loading and then shared by every caller.
    ''' </summary>
    Private Shared _loading As Sales

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Loading As Sales
        Get
            ' A non-child list holding one placeholder sale, for display while real data is being
            ' fetched.
            If (_loading Is Nothing) Then _loading = New Sales({New Sale("..loading..")}, False)
            Return _loading
        End Get
    End Property
    ''' <summary>
    ''' Marks the list as a child only on request, then imports the given items.
    ''' </summary>
    Public Sub New(ByVal elements As IEnumerable(Of Sale), ByVal isChild As Boolean)
        If (isChild) Then MarkAsChild()
        Import(elements, False)
    End Sub

    ''' <summary>
    ''' Lists built from a reader are always children of some parent object.
    ''' </summary>
    Private Sub New(dr As Csla.Data.SafeDataReader, userAccountList As HashSet(Of Guid),
            userContactList As HashSet(Of Guid), fields As DAL.DatabaseFieldInfo(), recordMode As FillRecordParameters)
        MarkAsChild()
        Fetch(dr, userAccountList, userContactList, fields, recordMode)
    End Sub

    Friend Shared Function NewSales() As Sales
        Return New Sales
    End Function

    Public Shared Function GetSales() As Sales
        ' A Nothing criteria reaches the object overload of DataPortal_Fetch, which runs the
        ' search with a default FindSalesCriteria.
        Return Csla.DataPortal.Fetch(Of Sales)(Nothing)
    End Function

    Public Shared Function GetSales(filter As FindSalesCriteria) As Sales
        Return Csla.DataPortal.Fetch(Of Sales)(filter)
    End Function

    Friend Shared Function GetSales(dr As Csla.Data.SafeDataReader,
        userAccountList As HashSet(Of Guid), userContactList As HashSet(Of Guid),
        fields As DAL.DatabaseFieldInfo(), fillRecords As FillRecordParameters) As Sales

        Return New Sales(dr, userAccountList, userContactList, fields, fillRecords)
    End Function

    ''' <summary>
    ''' Linear scan returning the first sale with this SaleID, or Nothing when none matches.
    ''' </summary>
    Public Function GetItem(ByVal id As Guid) As Sale
        Dim _sale As Sale = Nothing
        For Each current As Sale In Me
            If current.SaleID = id Then
                _sale = current
                Exit For
            End If
        Next
        Return _sale
    End Function

    Public Sub AddItem(ByVal item As Sale)
        item.MarkChild()
        ' The list is handed to the grid read-only: the helper lets the item in, as the base AddItem does.
        Using Me.GetAllowAddNewHelper()
            Add(item)
        End Using
    End Sub
#End Region

#Region " Data Access "

#Region " Fetch "
    Private Sub DataPortal_Fetch(criteria As Object)
        DataPortal_Fetch(New FindSalesCriteria)
    End Sub
    Private Sub DataPortal_Fetch(criteria As FindSalesCriteria)
        ' The account and contact IDs visible to the current user, used by Fetch to filter rows.
        Dim userAccountList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim userContactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim fields As DAL.DatabaseFieldInfo() = GetSalesExtFieldNames

        Using dr As New SafeExclusiveDataReader(TOrders.SelectAll(criteria.Search, criteria.InnerObj,
            FillRecordParameters.Full))
            ' Rows are read in full record mode, so every field of each sale is filled.
            Fetch(dr, userAccountList, userContactList, fields, FillRecordParameters.Full)
        End Using
        FetchDetails()
        'fetch details
        FetchDetails()
    End Sub
    Private Sub Fetch(dr As Csla.Data.SafeDataReader, accIdList As HashSet(Of Guid),
        cntIdList As HashSet(Of Guid), extFields As DAL.DatabaseFieldInfo(), recordMode As FillRecordParameters)

        ' StartFetch and EndFetch bracket the loading of items.
        StartFetch()
        Dim userId As Guid = ConnectionManager.UserId
        Dim keepItem As Boolean
        While (dr.Read())
            Dim item As Sale = Sale.GetSale(dr, extFields, recordMode)
            ' A Nothing account list turns off filtering, so every row is kept.
            keepItem = accIdList Is Nothing
            If Not keepItem Then
                ' Visibility order: the user's own sales are always kept; otherwise a sale with a
                ' contact is checked against the contact list and, only when it has none, against
                ' the account list.
                If (item.OwnerId = userId) Then
                    keepItem = True
                ElseIf (item.ContactId <> Guid.Empty) Then
                    keepItem = cntIdList.Contains(item.ContactId)
                Else
                    keepItem = accIdList.Contains(item.AccountId)
                End If
            End If
            If keepItem Then
                Me.Add(item)
                ' In top-one mode reading stops after the first row that passes the filter.
                If recordMode.TopOneOnly Then Exit While
            End If
        End While

        EndFetch()
    End Sub

#End Region

#Region " Update "


    ''' <summary>
    ''' Deleted items are removed first and the deleted list is cleared so they are not deleted
    ''' again; then new items are inserted, dirty ones updated and clean ones skipped.
    ''' </summary>
    Friend Sub Update(account As Account) Implements IUpdateableChild(Of Account).Update
        StartFetch()
        Try
        For Each deleted As Sale In DeletedList
            deleted.DeleteSelf(account)
        Next
        DeletedList.Clear()

        For Each _sale As Sale In Me
            If _sale.IsNew Then
                _sale.Insert(account)
            ElseIf _sale.IsDirty Then
                _sale.Update(account)
            End If
        Next
        Finally
            ' The Finally makes sure EndFetch runs even when a database call throws.
            EndFetch()
        End Try
    End Sub
    ''' <summary>
    ''' Same save sequence as the Account overload, with the contact as the parent passed to each
    ''' item.
    ''' </summary>
    Friend Sub Update(contact As Contact) Implements IUpdateableChild(Of Contact).Update
        StartFetch()
        Try
        For Each deleted As Sale In DeletedList
            deleted.DeleteSelf(contact)
        Next
        DeletedList.Clear()

        For Each _sale As Sale In Me
            If _sale.IsNew Then
                _sale.Insert(contact)
            ElseIf _sale.IsDirty Then
                _sale.Update(contact)
            End If
        Next
        Finally
            ' As above, EndFetch runs whether or not the updates succeed.
            EndFetch()
        End Try
    End Sub
#End Region

#End Region

End Class
