' Loads opportunities for a date range. GetOpps packs the bounds into OpportunitiesCriteria, and
' the private constructor hands that to FetchOpps. FetchOpps gathers the current user's account
' and contact id sets and the extension field names, then reads the selected rows with full fill
' parameters.
Imports Csla.Data
Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports WellaBex.Reporting


Partial Public Class Opportunities
    Inherits CslaBusinessIndexedCollection(Of Opportunities, Opportunity)
    Implements IUpdateableChild(Of Account), IUpdateableChild(Of Contact)

#Region "Business Methods"
#End Region

#Region "Authorization Rules"


#End Region

#Region "Factory Methods"

    Private Sub New(arg As OpportunitiesCriteria)
        FetchOpps(arg)
    End Sub

    ''' <summary>
    ''' Either date may be Nothing; both go unchanged into the criteria used for the select.
    ''' </summary>
    Public Shared Function GetOpps(dtFrom As Date?, dtTo As Date?) As Opportunities
        Return New Opportunities(New OpportunitiesCriteria With {.DateFrom = dtFrom, .DateToExclusive = dtTo})
    End Function

    Private Sub FetchOpps(arg As OpportunitiesCriteria?)
        Dim accountIdList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim extFields = GetOpportunitiesExtFieldNames()
        ' No report-to user set is built here, so Fetch receives Nothing for it.
        Dim reportToUserList As HashSet(Of Guid) = Nothing
        ' The Using block disposes the reader whether Fetch returns or throws.
        Using dr = New SafeExclusiveDataReader(TOpportunities.SelectOpps(arg))
            Fetch(dr, accountIdList, contactIdList, reportToUserList, extFields, FillRecordParameters.Full)
        End Using
    End Sub



#Region "Factory metyhods"

#End Region

    <Serializable()> _
    Public Class FindOpportunityCriteria
        Public Property ContactID As Guid?
        Public Property Title As String
    End Class

    Private Structure FilterUserCriteria
        Public PredefinedFilter As String
        Public SqlFilter As String
        Public UserId As Guid
        Public Dict As Dictionary(Of String, Object)
    End Structure


#End Region

End Class
