' Adapts the generic GridEX list view to case objects by supplying the edit and duplicate forms,
' wrapping loaded items into a Cases collection and turning row keys back into CaseGeneral
' objects. After the base class builds the grid columns, FixColumns remaps some of them to display
' fields, adds or hides others and formats the tax rate. Drop-down columns and the detail field
' list come from GlobalCache. The command handler exports the visible list to Excel or duplicates
' the selected cases, then refreshes the cases folder and any dependent views.
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer
Imports WellaBex.WinControls.JanusControls
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports DevExpress.XtraGrid.Views.Base
Imports WellaBex.BusinessLayer.Services
Imports System.Data.SqlClient
''' <summary>
''' GridEX View for cases
''' </summary>
''' <remarks></remarks>
Public Class CasesGridEXView
    Inherits GridEXView

    ''' <summary>
    ''' The edit form takes its size from the QuoteFormSize setting.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Dim frm As New CasesDataForm(DataFormMode.Edit)
        frm.Size = My.Settings.QuoteFormSize
        frm.Text = "Edit Cases"
        Return frm
    End Function

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues
        FillFilterDropDown(e)
    End Sub

    ''' <summary>
    ''' Items that are not CaseGeneral are dropped by OfType before wrapping.
    ''' </summary>
    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        Return New Cases(obj.OfType(Of CaseGeneral), False)
    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.CaseID
        End Get
    End Property


    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()
        ' Runs after the base handling so that the Excel export command's visibility follows the
        ' export permission each time the data provider changes.
        ContentViewControl.SetVisible(cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
    End Sub
    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveCase
        End Get
    End Property

    ''' <summary>
    ''' Uses the first Guid among the keys. If there is none, it tries each string longer than 30
    ''' characters and keeps the first one that parses as a Guid. For example, {"abc",
    ''' "&lt;36-character Guid text&gt;"} skips "abc" on length and parses the second entry. It
    ''' returns Nothing when no key is found.
    ''' </summary>
    Private Shared Function ResolveCase(ByVal keys() As Object) As Object
        Dim key = keys.OfType(Of Guid).FirstOrDefault
        If key = Nothing Then
            For Each o In keys
                If TypeOf o Is String Then
                    Dim s = CType(o, String)
                    If s IsNot Nothing AndAlso s.Length > 30 Then
                        Try
                            key = New Guid(s)
                        Catch ex As Exception
                            ' If a parse fails, the loop moves on to the next candidate string.
                            Continue For
                        End Try
                        Exit For
                    End If
                End If
            Next
        End If
        If key <> Nothing Then
            Return CaseGeneral.GetCase(key)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Calls the base first so that the default columns exist before they are rekeyed. After this
    ''' runs, the Account column can only be found under the key "AccountName".
    ''' </summary>
    Protected Overrides Sub FixColumns()
        MyBase.FixColumns()
        Dim c As GridEXColumn
        With GridEX.RootTable.Columns
            c = .Item("Account")
            If c IsNot Nothing Then
                c.DataMember = "AccountName"
                c.Key = "AccountName"
            End If

            ' This column is rekeyed to QuoteContactName, so the next lookup finds it again by
            ' that key.
            c = .Item("QuoteContact")
            If c IsNot Nothing Then
                c.DataMember = "Contact"
                c.Key = "QuoteContactName"
            End If

            c = .Item("QuoteContactName")
            If c IsNot Nothing Then
                c.DataMember = "Contact"
            End If

            c = .Item("Status")
            If c IsNot Nothing Then
                c.DataMember = "StatusID"
            End If

            ' Ensures there is always a CaseID column, hidden and left out of the field chooser,
            ' even when the base did not create one.
            c = .Item("CaseID")
            If c Is Nothing Then
                c = New GridEXColumn
                c.DataMember = "CaseID"
                c.Visible = False
                c.ShowInFieldChooser = False
                GridEX.RootTable.Columns.Add(c)
            End If

            CreateDynColumn("OwnerName", "Owner", False)
            HideColumn("Country", True)
            HideColumn("CountryName", True)

            CreateDynColumn("ContactEmail", "Email", False)
            CreateDynColumn("ContactPhone", "Phone", False)
            CreateDynColumn("ContactFax", "Fax", False)

            CreateDynColumn("BtCountryName", "Country Name", False)
            CreateDynColumn("BtCountry", "Country Code", False)

            HideColumn("RatePercent", True)

            ' Shows the stored fraction as a percentage with two decimals, so 0.175 displays as
            ' 17.50%.
            c = GridEX.RootTable.Columns.Item("TaxRate")
            If c IsNot Nothing Then
                c.Selectable = True
                c.ShowInFieldChooser = True
                c.FormatMode = Janus.Windows.GridEX.FormatMode.UseIFormattable
                c.FormatString = "0.00%"
            End If
        End With
    End Sub

    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of WellaBex.BusinessLayer.ILegacyFieldInfo)
        Return GlobalCache.Instance.GetObjectDetailFieldList(Me.ObjectTypeID).Cast(Of ILegacyFieldInfo)
    End Function

    ''' <summary>
    ''' When baseOnly is True, nothing is bound here. Terms are bound in the order of their string
    ''' form.
    ''' </summary>
    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        If Not baseOnly Then
            BindGridColumn(Of Term)("Term", GlobalCache.Instance.GetTerms().OrderBy(Function(x) x.ToString))
            BindGridColumn("Status", CommonData.ObjectTypeID.CaseStatusID)
        End If
    End Sub

    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        ' Cancels edits that would leave the Case cell empty. CStr of Nothing gives Nothing, which
        ' IsNullOrEmpty also treats as empty.
        If e.Column.Key = "Case" AndAlso String.IsNullOrEmpty(CStr(e.Value)) Then
            e.Cancel = True
        End If
    End Sub

    Private Shared Function Nz(ByVal s As String) As String
        If s Is Nothing Then
            Return ""
        Else
            Return s
        End If
    End Function

    Private Sub commandManager_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Select Case e.Command.Key
            Case cmdExcelExport.Key
                Dim dt As DataTable = Me.GetXlsExportTable("Cases", -1)
                ' The export table is disposed in Finally even if the export throws.
                Try
                    If Not IsNothing(dt) Then
                        ActionHelper.ExportToXls(dt, Me.ParentForm)
                    End If
                Finally
                    If dt IsNot Nothing Then
                        dt.Dispose()
                    End If
                End Try
            Case cmdDuplicate.Key
                ' Returns the Guids of the cases created. The folder and the views are refreshed
                ' only if at least one case was created.
                Dim guids = Me.DuplicateWithUi(Of CaseGeneral)(GetGridAdapter(), AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)
                If guids.Any Then
                    WellaBexApp.RootFolder.CasesFolder.Invalidate(True)
                    WellaBexApp.RootFolder.UpdateViewsCascade(guids, BusinessObjectType.CaseGeneral, ObjectUpdateMode.Update)
                End If
        End Select
    End Sub

    Private Shared Function DuplicateSelectedObject(ByVal source As CaseGeneral) As CaseGeneral
        ' Builds a new case and fills it from the source, so the source itself is not changed.
        Dim o As CaseGeneral = CaseGeneral.NewCase
        o.DuplicateFrom(source, True)
        Return o
    End Function

    Private Shared Function DuplicateForm(ByVal source As CaseGeneral) As DataForm
        ' The duplicate opens in AddNew mode, bound to the copy rather than to the original.
        Dim form As New CasesDataForm(DataFormMode.AddNew)
        form.Text = "Duplicate Case"
        form.DataSource = source
        Return form
    End Function

    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Context_CaseList"
        End Get
    End Property
End Class
