' Builds flat ActivityInfo rows for activities in a chosen date range and shows them in a Janus
' GridEX, and also serves them to reports. The constructor sets both calendars to today and
' creates a handler that holds the form by weak reference; the handler's GetData calls back into
' GetDataInner, so reports and the grid build their rows the same way. The date-range button
' builds the rows and passes them to SetDataSource. When the grid's sort keys change, a sort on
' CompletedDate is moved onto the sortKey column, while the CompletedDate header keeps showing the
' direction.
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports WellaBex.Windows.Desktop.ObjectFactories

Public Class ActivityListReporting

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Handler = New ActivityListReportingHandler(Me)
        ' Anchoring to bottom and left keeps the date-range box in the lower-left corner when the
        ' form is resized.
        gbDateRange.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        ' With both calendars on today, the first range covers only the current day.
        calendarFrom.Value = Date.Today
        calendarTo.Value = Date.Today
    End Sub

    ''' <summary>
    ''' This changes the row in place, and only when both Contact and Account are empty. It first
    ''' tries the source's own object ID if that object is a lead, then the LeadID of an
    ''' ILeadSubObject. A found lead fills Account with its company name and Contact with its full
    ''' name; if neither lookup finds one, the row stays as it is.
    ''' </summary>
    Private Shared Sub UpdateActivityInfo(ByVal newAccInfo As ActivityInfo, ByVal source As BusinessLayer.ISubObject)
        If String.IsNullOrEmpty(newAccInfo.Contact) AndAlso String.IsNullOrEmpty(newAccInfo.Account) Then
            Dim foundLead As BusinessLayer.Lead = Nothing
            ' The Guid.Empty check skips the lookup when the source carries no object ID.
            If source.SourceObjectID <> Guid.Empty AndAlso source.SourceObjectTypeID = ObjectTypeID.LeadID Then
                foundLead = BusinessLayer.Lead.GetLead(source.SourceObjectID)
            End If
            If foundLead Is Nothing Then
                Dim leadSub As ILeadSubObject = TryCast(source, ILeadSubObject)
                If Not leadSub Is Nothing AndAlso leadSub.LeadID <> Guid.Empty Then
                    foundLead = BusinessLayer.Lead.GetLead(leadSub.LeadID)
                End If
            End If
            If Not foundLead Is Nothing Then
                newAccInfo.Account = foundLead.CompanyName
                newAccInfo.Contact = foundLead.FullName
            End If
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' In the single version the AssignedTo column is hidden and removed from the field
        ' chooser, so the user cannot bring it back.
        If WellaBexApp.IsSingleVersion Then
            GridEX.CurrentTable.Columns("AssignedTo").Visible = False
            GridEX.CurrentTable.Columns("AssignedTo").ShowInFieldChooser = False
        End If
    End Sub

    ''' <summary>
    ''' Accepts every activity, so GetDataInner keeps all rows; this is the one place each row
    ''' passes through before it is added.
    ''' </summary>
    Private Function IsActivityOk(ByVal activity As ActivityInfo) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' One row per activity between the From and To dates (the whole To day included). The account,
    ''' phone and e-mail come from the activity's contact; a lead stands in for a missing account and
    ''' contact (UpdateActivityInfo). Rows that IsActivityOk turns down are left out.
    ''' </summary>
    Friend Function GetDataInner() As List(Of ActivityInfo)
        Dim result As New List(Of ActivityInfo)
        ' .Date drops any time part from the calendars, so the range starts at midnight of the
        ' From day.
        For Each act As BusinessLayer.Activity In BusinessLayer.Activities.GetActivities(calendarFrom.Value.Date, calendarTo.Value.Date.AddDays(1))
            Dim contact As IContactInfo = act.ContactInfo
            ' Account, phone and e-mail stay Nothing when the activity has no contact info.
            ' SortKey gets the same completed date as CompleteDate so the grid can sort on a
            ' separate column.
            Dim info As New ActivityInfo With {
                .Account = If(contact Is Nothing, Nothing, contact.CompanyName),
                .Contact = act.Contact,
                .ActivityType = act.ActivityTypeName,
                .Activity = act.Name,
                .AssignedTo = act.OwnerName,
                .Status = act.Status,
                .CreatedDate = act.CreationLocal,
                .DueDate = act.StartDate,
                .CompleteDate = act.CompletedDate,
                .SortKey = act.CompletedDate,
                .Phone = If(contact Is Nothing, Nothing, contact.Phone),
                .Email = If(contact Is Nothing, Nothing, contact.Email),
                .Note = act.Notes}
            ' This runs after Account and Contact are set, so a lead is used only when both came
            ' out empty.
            UpdateActivityInfo(info, act)
            If IsActivityOk(info) Then result.Add(info)
        Next
        Return result
    End Function

    Public Sub LoadDataDateRange()
        Dim filter As List(Of ActivityInfo) = GetDataInner()
        SetDataSource(filter)
    End Sub

    Private Sub btnSelectRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectRange.Click

        LoadDataDateRange()

    End Sub

    Private Sub GridEX_SortKeysChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX.SortKeysChanged
        ' For example, if the header shows Ascending, the key is flipped to Descending, moved to
        ' the sortKey column, and the header is then set to Descending. If there is no
        ' CompletedDate key at all, the header indicator is cleared.
        Dim sortKey As Janus.Windows.GridEX.GridEXSortKey = GridEX.CurrentTable.SortKeys("CompletedDate")
        If Not sortKey Is Nothing Then
            If GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = Janus.Windows.GridEX.SortIndicator.Ascending Then
                sortKey.SortOrder = Janus.Windows.GridEX.SortOrder.Descending
            End If
            sortKey.Column = GridEX.CurrentTable.Columns("sortKey")
            If sortKey.SortOrder = Janus.Windows.GridEX.SortOrder.Ascending Then
                GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = Janus.Windows.GridEX.SortIndicator.Ascending
            Else
                GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = Janus.Windows.GridEX.SortIndicator.Descending
            End If
        Else
            GridEX.CurrentTable.Columns("CompletedDate").SortIndicator = Janus.Windows.GridEX.SortIndicator.None
        End If
    End Sub
End Class

Friend Class ActivityListReportingHandler
    Implements IReportFormHandler

    ''' <summary>
    ''' A weak reference does not keep the form alive; GetData reads the form back through Target.
    ''' </summary>
    Private ReadOnly _parentRef As WeakReference
    Public Sub New(ByVal parent As ActivityListReporting)
        _parentRef = New WeakReference(parent)
    End Sub

    Public ReadOnly Property DataSetName() As String Implements IReportFormHandler.DataSetName
        Get
            Return "DataSet"
        End Get
    End Property

    Public ReadOnly Property FolderName() As String Implements IReportFormHandler.FolderName
        Get
            Return "ActivityListReports"
        End Get
    End Property

    Public ReadOnly Property FormText() As String Implements IReportFormHandler.FormText
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetData() As Object Implements IReportFormHandler.GetData
        Return CType(_parentRef.Target, ActivityListReporting).GetDataInner()
    End Function

    Public Function GetDetailFieldsList() As System.Collections.IList Implements IReportFormHandler.GetDetailFieldsList
        Return Nothing
    End Function

    ''' <summary>
    ''' Layout, new-report and table names all use the same "Activities" value.
    ''' </summary>
    Public Function GetLayoutName() As String Implements IReportFormHandler.GetLayoutName
        Return "Activities"
    End Function

    Public Function GetNewReportName() As String Implements IReportFormHandler.GetNewReportName
        Return "Activities"
    End Function
    Public ReadOnly Property TableName() As String Implements IReportFormHandler.TableName
        Get
            Return "Activities"
        End Get
    End Property
End Class

''' <summary>
''' One grid or report row. CreatedDate and SortKey are typed Object, and CompleteDate is nullable
''' so it can be empty. GetDataInner never sets CategoryName1, CategoryName2 or Priority, so they
''' stay Nothing.
''' </summary>
Public Class ActivityInfo
    Public Property Account() As String
    Public Property Contact() As String
    Public Property ActivityType() As String
    Public Property Activity() As String
    Public Property AssignedTo() As String
    Public Property Status() As String
    Public Property CreatedDate() As Object = Nothing
    Public Property SortKey() As Object = Nothing
    Public Property DueDate() As Date
    Public Property CompleteDate() As Date? = Nothing
    Public Property Phone() As String
    Public Property [Email]() As String
    Public Property Note() As String
    Public Property CategoryName1() As String
    Public Property CategoryName2() As String
    Public Property Priority() As String
    ''' <summary>
    ''' Always returns Nothing, and any value assigned to it is thrown away.
    ''' </summary>
    Public Property DetailDatas() As Object
        Get
            Return Nothing
        End Get
        Set(value As Object)

        End Set
    End Property
End Class
