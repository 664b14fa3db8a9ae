' Adapts the generic grid view to campaign objects. It supplies the edit form and wraps row data
' in a Campaigns collection. It binds the status, type and owner lookup columns and turns row keys
' back into Campaign instances. It also handles the Excel export and duplicate commands. Group
' edit and duplicate each go through a new CampaignViewActionHelper that points back at this view.
' The nested exporter supplies the CampaignId value when grid rows are exported.
Imports WellaBex.Localization
Imports WellaBex.BusinessLayer


Partial Public Class CampaignsGridEXView
    Inherits GridEXView

    Friend Overrides Function GetDataEditForm() As DataForm
        ' The edit form takes its size from the saved quote form size setting.
        Dim frm As New CampaignsDataForm(DataFormMode.Edit)
        frm.Size = My.Settings.QuoteFormSize
        frm.Text = "Edit Campaigns"
        Return frm
    End Function

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)

        ' Image loading is skipped in the designer, so design mode never touches the running
        ' application's main form.
        If Not Site Is Nothing AndAlso Site.DesignMode Then Exit Sub

        ' Clearing first leaves the cloned toolbar image as the only entry, and cloning gives this
        ' view its own image object rather than the main form's.
        images.Images.Clear()
        images.Images.Add(CType(WellaBexApp.MainForm.imgToolbars.Images(58).Clone, System.Drawing.Image))

    End Sub

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues

        FillFilterDropDown(e)

    End Sub


    Protected Overrides Function GroupEdit() As Boolean

        Return CreateActionHelper.GroupEdit

    End Function

    Protected Overrides Function WrapNewDataSource(ByVal obj As IEnumerable(Of Object)) As Object

        ' OfType keeps only Campaign items, so other objects in the sequence are silently dropped
        ' from the new data source.
        Return New Campaigns(obj.OfType(Of Campaign), False)

    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.CampaignID
        End Get
    End Property

    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()

        ' The export command is shown or hidden again on every data provider change, according to
        ' the export permission of the current content view.
        ContentViewControl.SetVisible(cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))

    End Sub

    Protected Overrides ReadOnly Property GetResolveObjectConverter() As System.Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveCampaign
        End Get
    End Property

    Private Shared Function ResolveCampaign(ByVal keys() As Object) As Object

        ' Only strings longer than 30 characters are tried, because GUID text carries at least 32
        ' hex digits and anything shorter cannot parse.
        Const GUID_LEN As Integer = 30

        'we are using first GUID found
        Dim campaignID As Guid = keys.OfType(Of Guid).FirstOrDefault
        If campaignID = Guid.Empty Then
            'no success, now lets look for it
            For Each o As Object In keys
                If TypeOf o Is String Then
                    Dim sval As String = CStr(o)
                    If sval IsNot Nothing AndAlso sval.Length > GUID_LEN Then
                        'may be if will try to parse this as guid
                        Try
                            ' A parse failure moves on to the next key, and the first string that
                            ' parses ends the loop. For example, keys {5, "abc", a 36-character
                            ' hyphenated GUID string} skip 5 and "abc" and resolve the third key.
                            campaignID = New Guid(sval)
                        Catch ex As Exception
                            Continue For
                        End Try
                        Exit For
                    End If
                End If
            Next
        End If

        ' If no key produced a GUID, no lookup is made and Nothing is returned.
        If campaignID <> Guid.Empty Then
            Return Campaign.GetCampaign(campaignID)
        End If
        Return Nothing

    End Function

    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFields
        End Get
    End Property

    Protected Overrides Sub FixColumns()
        MyBase.FixColumns()
    End Sub


    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of ILegacyFieldInfo)

        Return GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID).Cast(Of ILegacyFieldInfo)()

    End Function


    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)

        ' When baseOnly is set, only base columns are refreshed and the campaign lookups below are
        ' left untouched.
        If baseOnly Then Return

        BindGridColumn("Status", CommonData.ObjectTypeID.CampaignStatusID)
        BindGridColumn("Type", CommonData.ObjectTypeID.CampaignTypeID)
        BindGridColumn("OwnerUserId", GlobalCache.Instance.GetUserListFull)


    End Sub


    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        ' A null or empty Campaign cell is rejected, so the edit is cancelled and the cell keeps
        ' its previous value.
        If e.Column.Key = "Campaign" AndAlso String.IsNullOrEmpty(CStr(e.Value)) Then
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

    Private ReadOnly _extraFields As New CampaignExtraFieldsExporter
    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Try

            Select Case e.Command.Key

                Case cmdExcelExport.Key
                    Using dt As DataTable = GetXlsExportTable("Campaigns", -1)
                        ' Using disposes the table after export, and if no table was built,
                        ' nothing is exported.
                        If Not IsNothing(dt) Then
                            ActionHelper.ExportToXls(dt, ParentForm)
                        End If
                    End Using
                Case cmdDuplicate.Key
                    CreateActionHelper.Duplicate()
            End Select

        Catch ex As Exception
            ' Any failure in a command is shown through the log service rather than escaping the
            ' event handler.
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Protected Overrides ReadOnly Property ReportingFolderName As String
        Get
            Return "Context_CampaignList"
        End Get
    End Property

    Private Function CreateActionHelper() As CampaignViewActionHelper
        ' A new helper is built for each call and bound to this view, so no helper state carries
        ' over between actions.
        Dim helper As New CampaignViewActionHelper
        helper.Control = Me
        Return helper
    End Function


    'Local Classes
    Partial Public Class CampaignExtraFieldsExporter
        Inherits ExtraFieldExporterBase

        '* accepts object returned by Me.GridEX.GetRow(intRow).DataRow;
        '* should return value for field named in column Key.
        Protected Overrides Function ConvertExtraFieldInner(ByVal o As Object, ByVal field As IGridColumnAdapter, ByVal exportInfo As ReportExportInfo) As Object
            ' Non-Campaign rows, and any field key other than CampaignId, yield Nothing.
            Dim campaign As Campaign = TryCast(o, Campaign)
            If campaign IsNot Nothing Then
                Select Case field.Key
                    Case "CampaignId"
                        Return campaign.CampaignID
                End Select
            End If
            Return Nothing
        End Function

        Public Overrides Iterator Function ExtraFields() As System.Collections.Generic.IEnumerable(Of GridColumnData)

        End Function

    End Class


End Class
