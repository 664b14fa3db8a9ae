Imports Janus.Windows.GridEX

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The ACT! 2004 contact table read by Act2004Mapping; the account and contact imports take their rows from it.
    ''' </summary>
    Private _act2004Contacts As DataTable

    ''' <summary>
    ''' The ACT! 2004 counterpart of OutlookMapping: checks the chosen database, reads its contacts (GetAct2004Table)
    ''' and builds the account and contact mapping tables with the ACT! fields as the choices, each CRM field
    ''' pre-set to the ACT! field of the same name (ignoring case). False keeps the wizard on the ACT! page.
    ''' </summary>
    Private Function Act2004Mapping() As Boolean
        If Not CheckActDb() Then Return False
        _act2004Contacts = GetAct2004Table("Contacts")
        If _act2004Contacts Is Nothing Then Return False

        DisableMappingTableSelect()
        TableMapping()
        Dim fields As List(Of String) = (From c As DataColumn In _act2004Contacts.Columns Select c.ColumnName).ToList()
        SetAct2004Fields(gridAccountMapping, fields)
        SetAct2004Fields(gridContactMapping, fields)
        Return True
    End Function

    Private Sub SetAct2004Fields(ByVal grid As GridEX, ByVal fields As List(Of String))
        If grid.CurrentTable Is Nothing Then Exit Sub
        Dim column As GridEXColumn = grid.CurrentTable.Columns("MappingField")
        column.EditType = EditType.Combo
        Dim list As New GridEXValueListItemCollection
        For Each field In fields
            list.Add(field, field)
        Next
        column.EditValueList = list
        For Each row As DataRow In DirectCast(grid.DataSource, DataTable).Rows
            Dim crmKey As String = row(0).ToString()
            Dim match As String = fields.FirstOrDefault(Function(f) String.Equals(f, crmKey, StringComparison.CurrentCultureIgnoreCase))
            row(1) = If(match, "")
        Next
    End Sub

    ''' <summary>
    ''' Fills table from the ACT! contacts, one account per company (the first column); a company already in the
    ''' table, compared ignoring case, is skipped as in the Outlook import. True when cancelled or nothing was read.
    ''' </summary>
    Private Function Act2004AccountsDoWork(ByVal table As DataTable) As Boolean
        Return Act2004DoWork(table, gridAccountMapping, bgAccountsWorker, True)
    End Function

    ''' <summary>
    ''' Fills table from the ACT! contacts, one row each, with the ACT! unique id in the Id column added after the
    ''' mapped columns. True when cancelled or nothing was read.
    ''' </summary>
    Private Function Act2004ContactsDoWork(ByVal table As DataTable) As Boolean
        Return Act2004DoWork(table, gridContactMapping, bgContactsWorker, False)
    End Function

    ''' <summary>
    ''' Column i of table takes the ACT! field chosen in mapping row i; an unmapped column stays empty.
    ''' </summary>
    Private Function Act2004DoWork(ByVal table As DataTable, ByVal mappingGrid As GridEX, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal oneRowPerFirstColumn As Boolean) As Boolean
        If _act2004Contacts Is Nothing Then Return True
        Try
            worker.ReportProgress(100000)
            Dim mappingRows As DataRowCollection = DirectCast(mappingGrid.DataSource, DataTable).Rows
            For Each source As DataRow In _act2004Contacts.Rows
                If worker.CancellationPending Then Return True
                Dim dr As DataRow = table.NewRow()
                For i = 0 To mappingRows.Count - 1
                    Dim field As String = mappingRows(i)(1).ToString()
                    If Not String.IsNullOrEmpty(field) AndAlso _act2004Contacts.Columns.Contains(field) Then
                        dr(i) = source(field).ToString().Trim()
                    End If
                Next
                If table.Columns.Contains("Id") AndAlso table.Columns.IndexOf("Id") >= mappingRows.Count Then
                    dr("Id") = source("Id")
                End If
                If oneRowPerFirstColumn AndAlso table.Rows.Cast(Of DataRow)().Any(Function(r) String.Compare(r(0).ToString(), dr(0).ToString(), True) = 0) Then
                    Continue For
                End If
                table.Rows.Add(dr)
            Next
        Finally
            worker.ReportProgress(1000000)
        End Try
        Return False
    End Function

End Class
