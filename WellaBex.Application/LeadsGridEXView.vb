' Shows leads in a grid and adapts the shared GridEXView behaviour to lead data. Searches go to
' Leads.GetLeads, and the results are set straight into the grid. The grid columns are reshaped
' and bound to lead lookups. Row keys are resolved to Lead objects through a converter. Link
' clicks either start an e-mail for the current row's lead or open the value as a URL. Editing is
' handled by a LeadsDataForm, and group edits by a LeadViewActionHelper.
Option Strict On

Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Janus.Windows.FilterEditor
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars

Partial Public Class LeadsGridEXView
    Inherits GridEXView

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Overrides Function GetDataEditForm() As DataForm
        ' The edit form takes its size from the QuoteFormSize setting, and its caption is fixed in
        ' code.
        Dim leadDataForm As New LeadsDataForm(DataFormMode.Edit) With { _
         .Size = My.Settings.QuoteFormSize, _
         .Text = "Edit Leads"}
        Return leadDataForm
    End Function

#Region " Form Events "

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues
        FillFilterDropDown(e)
    End Sub

    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        ' Returns the enumerable as it is, without wrapping it, so the grid binds to the result
        ' objects directly.
        Return obj
    End Function

#End Region

    Public Overrides ReadOnly Property ObjectTypeID() As ObjectTypeID
        Get
            Return ObjectTypeID.LeadID
        End Get
    End Property

#Region " Grid Events "

    Protected Overrides Sub OnLinkClicked(ByVal value As String, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs)
        ' Clicks in the Email column with an empty value do nothing. In an embedded search, the
        ' click selects the row instead of sending mail. The mail call casts the current row's
        ' LeadID cell to Guid, so that column must hold a Guid. Clicks in any other column go to
        ' GotoUrl, including clicks with an empty value.
        If e.Column.Key = "Email" Then
            If Not String.IsNullOrEmpty(value) Then
                If IsEmbeddedSearch Then
                    OnEmbeddedSearchSelect()
                Else
                    ActionHelper.MailTo(value, "lead", CType(GridEX.CurrentRow.Cells("LeadID").Value, Guid), Me.ParentForm)
                End If
            End If
        Else
            ActionHelper.GotoUrl(value, Me.ParentForm)
        End If

    End Sub

    ''' <summary>
    ''' One exporter instance is created per view and returned on every ExtraFieldExporter access.
    ''' </summary>
    Dim _extraFieldsExporter As New LeadsExtraFieldExporter()

    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldsExporter
        End Get
    End Property

#End Region

    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()

        ' This runs after the base handling, so the Excel export command is shown or hidden again
        ' from the export permission each time the data provider changes.
        ContentViewControl.SetVisible(cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))

    End Sub

#Region " Search News "

    Public Overrides Sub Search(ByVal text As String, ByVal requireEmail As Boolean)
        ' Replaces the grid's data with the search results. Nothing is passed as the second
        ' argument of GetLeads.
        Me.SetDataSourceDirect(Leads.GetLeads(New LeadSearchInfo With {.Search = text, .RequireEmail = requireEmail}, Nothing))
    End Sub
#End Region

    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of Object(), Object)
        Get
            Return New Converter(Of Object(), Object)(AddressOf ResolveLead)
        End Get
    End Property

    ''' <summary>
    ''' The first Guid found among the keys wins. Failing that, the first string longer than 30
    ''' characters that parses as a Guid is used. For example, with keys {42, "abc", a 36-character
    ''' Guid string}, 42 is not a Guid, "abc" is too short, and the third key is parsed. If no id is
    ''' found, the function returns Nothing and no lookup is made.
    ''' </summary>
    Private Shared Function ResolveLead(ByVal keys() As Object) As Object
        Const EmpIdLength As Int32 = 30

        Dim id As Guid = keys.OfType(Of Guid).FirstOrDefault()
        If id = Guid.Empty Then
            For Each key In keys
                Dim s = TryCast(key, String)
                If s IsNot Nothing AndAlso s.Length > EmpIdLength Then
                    Try
                        id = New Guid(s)
                    Catch ex As Exception
                        ' A long string that does not parse is skipped, and the loop moves on to
                        ' the next key.
                        Continue For
                    End Try
                    ' This is reached only after a successful parse, so later keys cannot override
                    ' the id.
                    Exit For
                End If
            Next
        End If

        Return If(id <> Guid.Empty, Lead.GetLead(id), Nothing)
    End Function

    Protected Overrides Sub FixColumns()
        MyBase.FixColumns()

        Dim c As GridEXColumn

        ' The Account column is rebound to AccountName and its key is renamed. Later lookups by
        ' the key "Account" will therefore no longer find it.
        With Me.GridEX.RootTable.Columns
            c = .Item("Account")
            If c IsNot Nothing Then
                c.DataMember = "AccountName"
                c.Key = "AccountName"
            End If

            c = .Item("Status")
            If c IsNot Nothing Then
                c.DataMember = "StatusID"
            End If
        End With

        c = Me.CreateDynColumn("LeadID", "ID", False)
        GridEXView.HideColumn(c, False)

        Me.HideColumn("EmployeeID", False)

        Me.CreateDynColumn("CompanyName", "Account", True)
        Me.CreateDynColumn("OwnerName", "Owner", False)
        Me.CreateDynColumn("EmployeeName", False)
        Me.HideColumn("EmployeeName", False)
        Me.CreateDynColumn("AddressCountry", "Country", False)
        Me.CreateDynColumn("AddressCountryName", "Country Name", False)
        Me.CreateDynColumn("AddressState", "State", False)
        Me.CreateDynColumn("AddressCity", "City", False)
        Me.CreateDynColumn("AddressZip", "Zip", False)
        Me.CreateDynColumn("Address", "Full Address", False)
        Me.CreateDynColumn("Address1", "Address1", False)
        Me.CreateDynColumn("Address2", "Address2", False)
        Me.CreateDynColumn("CampaignName", "Campaign", False)
        Me.CreateDynColumn("Email", False)
        Me.CreateDynColumn("Phone", False)
        Me.CreateDynColumn("Fax", False)
        Me.CreateDynColumn("Mobile", False)
        Me.CreateDynColumn("Title", False)
        Me.CreateDynColumn("Website", False)
    End Sub

    ''<summary>The field infos to be used in the details grid.</summary>
    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of WellaBex.BusinessLayer.ILegacyFieldInfo)
        Dim finfo = ObjectDetailFieldList.GetDetailFieldList(ObjectTypeID.LeadID)
        Return finfo.Cast(Of ILegacyFieldInfo)()
    End Function

    Public Overrides Sub UpdateDropDownColumns(baseOnly As Boolean)
        ' When baseOnly is True, all of the lead-specific dropdown bindings below are skipped.
        If Not baseOnly Then
            Me.BindGridColumn("LeadStageID", ObjectTypeID.LeadStageID)
            Me.BindGridColumn("LeadQualityID", ObjectTypeID.LeadQualityID)
            Me.BindGridColumn("LeadSourceID", ObjectTypeID.LeadSourceTypeID)
            Me.BindGridColumn(Of Campaign)("CampaignID", GlobalCache.Instance.GetCampaignList())
            Me.BindGridColumn(Of UserInfo)("EmployeeID", GlobalCache.Instance.GetUserListFull())
        End If

    End Sub

    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        ' CStr of Nothing gives an empty string, so both null and blank values in the Lead column
        ' cancel the edit and keep the old value.
        If e.Column.Key = "Lead" Then
            If String.IsNullOrEmpty(CStr(e.Value)) Then
                e.Cancel = True
            End If
        End If
    End Sub

#Region " ShortCut Functions "

    Protected Overrides Function GroupEdit() As Boolean
        Return ListActionHelper().GroupEdit()
    End Function

    ''' <summary>
    ''' A new helper bound to this view is built on each call, so no helper state is kept between
    ''' actions.
    ''' </summary>
    Private Function ListActionHelper() As LeadViewActionHelper
        Dim helper As New LeadViewActionHelper With {.Control = Me}
        Return helper
    End Function
#End Region

    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Context_LeadList"
        End Get
    End Property

    Private Sub GridEX_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked

    End Sub
End Class
