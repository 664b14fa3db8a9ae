Imports System.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' The user's view configuration, kept in ConfigDataSet.xml in the settings folder
''' (WellaBexApp.ConfigDataSet): the views of each folder, the view shown in each folder, the
''' layout and panels of each content view, and for each kind of object the columns its views and
''' detail panels show (the *DetailsFields tables).
''' A *DetailsFields row is: Id, FieldName, DisplayName, Type, Format, Hidden. Standard fields have
''' a FieldName; custom fields have an empty FieldName and their field id as Id. Rows come in
''' display order; Hidden rows are listed but not shown.
''' </summary>
<DesignerCategory("code")>
Public Class ConfigDataSet
    Inherits System.Data.DataSet

    Private Shared ReadOnly DetailsFieldsTableNames As String() = {
        "AccountDetailsFields", "ContactDetailsFields", "OpportunityDetailsFields", "QuotationDetailsFields",
        "ActivityDetailsFields", "ActionPlanDetailsFields", "SaleDetailsFields", "LeadDetailsFields",
        "CaseDetailsFields", "CampaignDetailsFields"}

    Private _contentViewSettings As ContentViewSettingsDataTable
    Private _folderCurrentView As FolderCurrentViewDataTable
    Private _folderViews As FolderViewsDataTable

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "ConfigDataSet"
        _contentViewSettings = New ContentViewSettingsDataTable()
        _folderCurrentView = New FolderCurrentViewDataTable()
        _folderViews = New FolderViewsDataTable()
        Me.Tables.Add(_contentViewSettings)
        Me.Tables.Add(_folderCurrentView)
        Me.Tables.Add(_folderViews)
        For Each name As String In DetailsFieldsTableNames
            Me.Tables.Add(CreateDetailsFieldsTable(name))
        Next
    End Sub

    Private Shared Function CreateDetailsFieldsTable(ByVal name As String) As System.Data.DataTable
        Dim table As New System.Data.DataTable(name)
        Dim id As System.Data.DataColumn = table.Columns.Add("Id", GetType(Guid))
        table.Columns.Add("FieldName", GetType(String)).DefaultValue = ""
        table.Columns.Add("DisplayName", GetType(String)).DefaultValue = ""
        table.Columns.Add("Type", GetType(String)).DefaultValue = ""
        table.Columns.Add("Format", GetType(String)).DefaultValue = ""
        table.Columns.Add("Hidden", GetType(Boolean)).DefaultValue = False
        table.PrimaryKey = New System.Data.DataColumn() {id}
        Return table
    End Function

#Region "Tables"

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property ContentViewSettings() As ContentViewSettingsDataTable
        Get
            Return _contentViewSettings
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property FolderCurrentView() As FolderCurrentViewDataTable
        Get
            Return _folderCurrentView
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property FolderViews() As FolderViewsDataTable
        Get
            Return _folderViews
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property AccountDetailsFields() As System.Data.DataTable
        Get
            Return Me.Tables("AccountDetailsFields")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ContactDetailsFields() As System.Data.DataTable
        Get
            Return Me.Tables("ContactDetailsFields")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property OpportunityDetailsFields() As System.Data.DataTable
        Get
            Return Me.Tables("OpportunityDetailsFields")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property QuotationDetailsFields() As System.Data.DataTable
        Get
            Return Me.Tables("QuotationDetailsFields")
        End Get
    End Property

#End Region

#Region "Visible columns"

    ''' <summary>
    ''' The fields a view of one kind of object shows, in order. With no rows stored yet, these are
    ''' the standard fields not marked DefaultHidden, then the enabled custom fields by SortOrder.
    ''' Otherwise they are the stored rows not marked Hidden whose field still exists: standard
    ''' fields by FieldName (with today's caption), custom fields by Id.
    ''' </summary>
    Public Function GetVisibleColumns(ByVal configTableName As String, ByVal detailFieldList As IDescriptors,
                                      ByVal standardFieldList As List(Of StandardField)) As IDescriptorInfo()
        Dim result As New List(Of IDescriptorInfo)
        Dim table As System.Data.DataTable = Me.Tables(configTableName)
        If table Is Nothing OrElse table.Rows.Count = 0 Then
            For Each field As StandardField In standardFieldList
                If Not field.DefaultHidden Then result.Add(field)
            Next
            If detailFieldList IsNot Nothing Then
                result.AddRange(From x As IDescriptorInfo In detailFieldList.AllElements
                                Where x.Enabled
                                Order By x.SortOrder, x.Name)
            End If
            Return result.ToArray()
        End If

        For Each row As System.Data.DataRow In table.Rows
            If row.RowState = System.Data.DataRowState.Deleted Then Continue For
            If Not row.IsNull("Hidden") AndAlso CBool(row("Hidden")) Then Continue For
            Dim fieldName As String = If(row.IsNull("FieldName"), "", CStr(row("FieldName")))
            Dim field As IDescriptorInfo = Nothing
            If fieldName.Length > 0 Then
                field = standardFieldList.FirstOrDefault(Function(x) x.FieldName = fieldName)
            ElseIf detailFieldList IsNot Nothing AndAlso Not row.IsNull("Id") Then
                field = detailFieldList.GetItem(CType(row("Id"), Guid))
            End If
            If field IsNot Nothing AndAlso Not result.Contains(field) Then
                result.Add(field)
            End If
        Next
        Return result.ToArray()
    End Function

    Private Shared Function NoCustomFields() As IDescriptors
        Return New AccountDetailFieldList(New List(Of AccountDetailFieldInfo)())
    End Function

    Public Function GetVisibleAccountColumns() As IDescriptorInfo()
        Return GetVisibleColumns("AccountDetailsFields", AccountDetailFieldList.GetDetailFieldList(), StandardField.GetAccountStandardFields())
    End Function

    Public Function GetVisibleContactColumns() As IDescriptorInfo()
        Return GetVisibleColumns("ContactDetailsFields", GlobalCache.Instance.GetContactDetailFieldList(), StandardField.GetContactStandardFields())
    End Function

    Public Function GetVisibleOpportunityColumns() As IDescriptorInfo()
        Return GetVisibleColumns("OpportunityDetailsFields", OpportunityDetailFieldList.GetDetailFieldList(), StandardField.GetOpportunityStandardFields())
    End Function

    Public Function GetVisibleQuotationColumns() As IDescriptorInfo()
        Return GetVisibleColumns("QuotationDetailsFields", QuotationDetailFieldList.GetDetailFieldList(), StandardField.GetQuotationStandardFields())
    End Function

    Public Function GetVisibleActivityDetailColumns() As IDescriptorInfo()
        Return GetVisibleColumns("ActivityDetailsFields", NoCustomFields(), StandardField.GetActivityStandardFields())
    End Function

    Public Function GetVisibleActionPlanDetailsColumns() As IDescriptorInfo()
        Return GetVisibleColumns("ActionPlanDetailsFields", NoCustomFields(), StandardField.GetActionPlanStandardFields())
    End Function

    Public Function GetVisibleSaleColumns() As IDescriptorInfo()
        Return GetVisibleColumns("SaleDetailsFields", GlobalCache.Instance.GetSaleDetailFieldList(False), StandardField.GetSaleStandardFields())
    End Function

    Public Function GetVisibleLeadColumns() As IDescriptorInfo()
        Return GetVisibleColumns("LeadDetailsFields", GlobalCache.Instance.GetLeadDetailFieldList(False), StandardField.GetLeadStandardFields())
    End Function

    Public Function GetVisibleCaseColumns() As IDescriptorInfo()
        Return GetVisibleColumns("CaseDetailsFields", GlobalCache.Instance.GetCaseDetailFieldList(False), StandardField.GetCaseStandardFields())
    End Function

    Public Function GetVisibleCampaignColumns() As IDescriptorInfo()
        Return GetVisibleColumns("CampaignDetailsFields", GlobalCache.Instance.GetCampaignDetailFieldList(False), StandardField.GetCampaignStandardFields())
    End Function

#End Region

#Region "ContentViewSettings"

    ''' <summary>Layout (Base64 or XML text) and panel state of each content view, keyed by view type name.</summary>
    Public Class ContentViewSettingsDataTable
        Inherits System.Data.DataTable

        Public Sub New()
            MyBase.New("ContentViewSettings")
            Dim key As System.Data.DataColumn = Columns.Add("ViewName", GetType(String))
            Columns.Add("Layout", GetType(String))
            Columns.Add("FilterEditor", GetType(Boolean)).DefaultValue = False
            Columns.Add("DetailsPanel", GetType(Boolean)).DefaultValue = True
            Columns.Add("TabsPanel", GetType(Boolean)).DefaultValue = True
            PrimaryKey = New System.Data.DataColumn() {key}
        End Sub

        Public Function FindByViewName(ByVal viewName As String) As ContentViewSettingsRow
            Return DirectCast(Rows.Find(viewName), ContentViewSettingsRow)
        End Function

        Public Function AddContentViewSettingsRow(ByVal viewName As String, ByVal layout As String, ByVal filterEditor As Boolean,
                                                  ByVal detailsPanel As Boolean, ByVal tabsPanel As Boolean) As ContentViewSettingsRow
            Dim row As ContentViewSettingsRow = DirectCast(NewRow(), ContentViewSettingsRow)
            row.ItemArray = New Object() {viewName, layout, filterEditor, detailsPanel, tabsPanel}
            Rows.Add(row)
            Return row
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New ContentViewSettingsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ContentViewSettingsRow)
        End Function

        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New ContentViewSettingsDataTable()
        End Function
    End Class

    Public Class ContentViewSettingsRow
        Inherits System.Data.DataRow

        Friend Sub New(ByVal builder As System.Data.DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property ViewName() As String
            Get
                Return CStr(Me("ViewName"))
            End Get
            Set(ByVal value As String)
                Me("ViewName") = value
            End Set
        End Property

        Public Property Layout() As String
            Get
                Return If(IsLayoutNull(), Nothing, CStr(Me("Layout")))
            End Get
            Set(ByVal value As String)
                Me("Layout") = If(value, CObj(DBNull.Value))
            End Set
        End Property

        Public Function IsLayoutNull() As Boolean
            Return IsNull("Layout")
        End Function

        Public Property FilterEditor() As Boolean
            Get
                Return Not IsNull("FilterEditor") AndAlso CBool(Me("FilterEditor"))
            End Get
            Set(ByVal value As Boolean)
                Me("FilterEditor") = value
            End Set
        End Property

        Public Property DetailsPanel() As Boolean
            Get
                Return IsNull("DetailsPanel") OrElse CBool(Me("DetailsPanel"))
            End Get
            Set(ByVal value As Boolean)
                Me("DetailsPanel") = value
            End Set
        End Property

        Public Property TabsPanel() As Boolean
            Get
                Return IsNull("TabsPanel") OrElse CBool(Me("TabsPanel"))
            End Get
            Set(ByVal value As Boolean)
                Me("TabsPanel") = value
            End Set
        End Property
    End Class

#End Region

#Region "FolderCurrentView"

    ''' <summary>The view each folder shows, keyed by folder name.</summary>
    Public Class FolderCurrentViewDataTable
        Inherits System.Data.DataTable

        Public Sub New()
            MyBase.New("FolderCurrentView")
            Dim key As System.Data.DataColumn = Columns.Add("FolderName", GetType(String))
            Columns.Add("ViewName", GetType(String))
            PrimaryKey = New System.Data.DataColumn() {key}
        End Sub

        Public Function FindByFolderName(ByVal folderName As String) As FolderCurrentViewRow
            Return DirectCast(Rows.Find(folderName), FolderCurrentViewRow)
        End Function

        Public Function AddFolderCurrentViewRow(ByVal folderName As String, ByVal viewName As String) As FolderCurrentViewRow
            Dim row As FolderCurrentViewRow = DirectCast(NewRow(), FolderCurrentViewRow)
            row.ItemArray = New Object() {folderName, viewName}
            Rows.Add(row)
            Return row
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New FolderCurrentViewRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(FolderCurrentViewRow)
        End Function

        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New FolderCurrentViewDataTable()
        End Function
    End Class

    Public Class FolderCurrentViewRow
        Inherits System.Data.DataRow

        Friend Sub New(ByVal builder As System.Data.DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property FolderName() As String
            Get
                Return CStr(Me("FolderName"))
            End Get
            Set(ByVal value As String)
                Me("FolderName") = value
            End Set
        End Property

        Public Property ViewName() As String
            Get
                Return If(IsNull("ViewName"), String.Empty, CStr(Me("ViewName")))
            End Get
            Set(ByVal value As String)
                Me("ViewName") = value
            End Set
        End Property
    End Class

#End Region

#Region "FolderViews"

    ''' <summary>The views of each folder, keyed by view name and folder type name.</summary>
    Public Class FolderViewsDataTable
        Inherits System.Data.DataTable

        Public Sub New()
            MyBase.New("FolderViews")
            Dim viewName As System.Data.DataColumn = Columns.Add("ViewName", GetType(String))
            Dim parentFolder As System.Data.DataColumn = Columns.Add("ParentFolder", GetType(String))
            Columns.Add("ContentViewType", GetType(Integer))
            Columns.Add("LayoutName", GetType(String))
            PrimaryKey = New System.Data.DataColumn() {viewName, parentFolder}
        End Sub

        Public Function FindByViewNameParentFolder(ByVal viewName As String, ByVal parentFolder As String) As FolderViewsRow
            Return DirectCast(Rows.Find(New Object() {viewName, parentFolder}), FolderViewsRow)
        End Function

        Public Function AddFolderViewsRow(ByVal viewName As String, ByVal parentFolder As String,
                                          ByVal contentViewType As ContentViewType, ByVal layoutName As String) As FolderViewsRow
            Dim row As FolderViewsRow = DirectCast(NewRow(), FolderViewsRow)
            row.ItemArray = New Object() {viewName, parentFolder, CInt(contentViewType), layoutName}
            Rows.Add(row)
            Return row
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New FolderViewsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(FolderViewsRow)
        End Function

        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New FolderViewsDataTable()
        End Function
    End Class

    Public Class FolderViewsRow
        Inherits System.Data.DataRow

        Friend Sub New(ByVal builder As System.Data.DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property ViewName() As String
            Get
                Return CStr(Me("ViewName"))
            End Get
            Set(ByVal value As String)
                Me("ViewName") = value
            End Set
        End Property

        Public Property ParentFolder() As String
            Get
                Return CStr(Me("ParentFolder"))
            End Get
            Set(ByVal value As String)
                Me("ParentFolder") = value
            End Set
        End Property

        Public Property ContentViewType() As ContentViewType
            Get
                Return If(IsNull("ContentViewType"), ContentViewType.GridView, CType(CInt(Me("ContentViewType")), ContentViewType))
            End Get
            Set(ByVal value As ContentViewType)
                Me("ContentViewType") = CInt(value)
            End Set
        End Property

        Public Property LayoutName() As String
            Get
                Return If(IsNull("LayoutName"), String.Empty, CStr(Me("LayoutName")))
            End Get
            Set(ByVal value As String)
                Me("LayoutName") = value
            End Set
        End Property
    End Class

#End Region

End Class
