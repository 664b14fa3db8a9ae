' Supplies the campaign-specific pieces of a generic action helper: reloading a campaign from the
' global cache, ownership-based edit permission, display name, creation, duplication and group
' editing. Duplicate passes the control a cloning function and a form factory, then refreshes the
' campaigns folder and views if any IDs come back. For group editing, ResetTempProperties replaces
' each field where the shared temporary campaign differs from an existing one with a sentinel
' (empty string, -1, Guid.Empty or Nothing). CompleteGroupEdit treats those sentinels as "leave
' unchanged" when it copies the form's values onto each campaign and saves it.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.DataManagement

Friend Class CampaignViewActionHelper
    Inherits ActionHelperBase(Of Campaign)

#Region " Businses Logic "

    Protected Overrides Function Refetch(ByVal obj As Campaign) As Campaign
        Return Global.WellaBex.BusinessLayer.GlobalCache.Instance.Refetch(obj, False)
    End Function


#End Region

#Region " Actions "

    Protected Overrides Function CanEdit(ByVal value As Campaign) As Boolean
        ' Editing is allowed only when the current settings report the user as the campaign's
        ' owner.
        Return Global.WellaBex.BusinessLayer.Settings.IsOwner(value)
    End Function


    Protected Overrides Function GetName(ByVal value As Campaign) As String
        Return value.Name
    End Function

#End Region

#Region " Duplicate multiple campaigns "

    Public Sub Duplicate()
        Dim cnt As Guid()


        ' The returned array is treated as the IDs of the new campaigns, so an empty array means
        ' nothing was duplicated and no refresh happens.
        cnt = Control.DuplicateWithUi(Of Campaign)(AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)

        If cnt.Any Then
            WellaBexApp.RootFolder.CampaignsFolder.Invalidate(True)
            ' The folder is invalidated first, and then only the new IDs are pushed to the
            ' dependent views in Add mode.
            WellaBexApp.RootFolder.UpdateViewsCascade(cnt, BusinessObjectType.Campaign, ObjectUpdateMode.Add)
        End If
    End Sub

    Private Shared Function DuplicateSelectedObject(ByVal source As Campaign) As Campaign
        Dim newObj As Campaign = Campaign.NewCampaign(source)
        newObj.DuplicateFrom(source, True)
        Return newObj
    End Function

    Private Shared Function DuplicateForm(ByVal source As Campaign) As DataForm
        Dim df As New WellaBex.Application.CampaignsDataForm(DataFormMode.AddNew)
        df.Text = "Duplicate Campaign"
        df.DataSource = source
        Return df
    End Function
#End Region


#Region " Group Edit "

    Private Function RefetchCampaigns() As IEnumerable(Of Campaign)
        ' The query is deferred, so each enumeration refetches the selection again; campaigns the
        ' cache cannot refetch are dropped.
        Return SelectedCampaigns() _
               .Select(Function(x) Global.WellaBex.BusinessLayer.GlobalCache.Instance.Refetch(x, False)) _
               .Where(Function(x) x IsNot Nothing)
    End Function

    Private Function SelectedCampaigns() As IEnumerable(Of Campaign)
        Return Control.SelectedItems.OfType(Of Campaign)()
    End Function

    ''' <summary>
    ''' Example: if the temporary NumberSent is 10 and an existing campaign has 12, it becomes -1,
    ''' and CompleteGroupEdit's "&gt;= 0" test then skips NumberSent. The function always returns
    ''' True.
    ''' </summary>
    Protected Overrides Function ResetTempProperties(ByVal tempObj As Campaign, ByVal existObj As Campaign) As Boolean
        'do not import null or empty property, instead reset it to the original value
        If tempObj.Name <> existObj.Name Then
            tempObj.Name = ""
        End If

        If tempObj.NumberSent <> existObj.NumberSent Then
            tempObj.NumberSent = -1
        End If

        If tempObj.OwnerUserID <> existObj.OwnerUserID Then
            tempObj.OwnerUserID = Guid.Empty
        End If

        If tempObj.ExpectedResponse <> existObj.ExpectedResponse Then
            tempObj.ExpectedResponse = -1
        End If

        If tempObj.ExpectedRevenue <> existObj.ExpectedRevenue Then
            tempObj.ExpectedRevenue = -1
        End If

        If tempObj.TypeId <> existObj.TypeId Then
            tempObj.TypeId = Guid.Empty
        End If

        If tempObj.StatusId <> existObj.StatusId Then
            tempObj.StatusId = Guid.Empty
        End If

        If tempObj.ActualCost <> existObj.ActualCost Then
            tempObj.ActualCost = -1
        End If

        ' Dates reset to their default value, which the "> Nothing" test in CompleteGroupEdit
        ' never copies.
        If tempObj.StartDate <> existObj.StartDate Then
            tempObj.StartDate = Nothing
        End If

        If tempObj.EndDate <> existObj.EndDate Then
            tempObj.EndDate = Nothing
        End If

        If tempObj.Description <> existObj.Description Then
            tempObj.Description = ""
        End If

        Return True
    End Function

    Protected Overrides Function CompleteGroupEdit(ByVal editList() As Campaign, ByVal tempCampaign As Campaign, ByVal defaultObj As Campaign) As Boolean

        Using df As New CampaignsDataForm(DataFormMode.AddNew)
            df.Text = "Campaigns Group Edit"
            df.uipBottom.Closed = True
            df.IsGroupEdit = True
            df.Height = 450
            df.IsGroupEdit = True
            df.DataSource = tempCampaign

            ' These flags are captured before the dialog opens. If a field already held a shared
            ' value, it is copied even when the user empties it, so clearing a shared Name gives
            ' every campaign an empty Name.
            Dim keepTypeId, keepStatusId, keepDescription, keepName As Boolean
            keepTypeId = tempCampaign.TypeId <> Guid.Empty
            keepStatusId = tempCampaign.StatusId <> Guid.Empty
            keepDescription = Not String.IsNullOrEmpty(tempCampaign.Description)
            keepName = Not String.IsNullOrEmpty(tempCampaign.Name)

            Dim result = df.ShowDialog(ParentForm)

            ' On Cancel, nothing is copied or saved.
            If result <> DialogResult.OK Then
                Return False
            End If

            ' The wait indicator appears only after OK, just before the per-campaign saves start.
            ActionHelper.ShowWait("Please wait...", ParentForm)

            'Copy changed values of tempCampaign to changed campaigns
            Dim camp As Campaign
            For Each camp In editList

                ' A non-empty type is always copied; an empty one is copied only when the type
                ' started non-empty.
                If tempCampaign.TypeId <> Guid.Empty OrElse keepTypeId Then
                    camp.TypeId = tempCampaign.TypeId
                End If

                If tempCampaign.StatusId <> Guid.Empty OrElse keepStatusId Then
                    camp.StatusId = tempCampaign.StatusId
                End If

                If tempCampaign.StartDate > Nothing Then
                    camp.StartDate = tempCampaign.StartDate
                End If

                If tempCampaign.EndDate > Nothing Then
                    camp.EndDate = tempCampaign.EndDate
                End If

                If Not String.IsNullOrEmpty(tempCampaign.Description) OrElse keepDescription Then
                    camp.Description = tempCampaign.Description
                End If

                If Not String.IsNullOrEmpty(tempCampaign.Name) OrElse keepName Then
                    camp.Name = tempCampaign.Name
                End If

                ' OwnerUserID has no keep flag, so an empty owner is never copied onto the
                ' campaigns.
                If tempCampaign.OwnerUserID <> Guid.Empty Then
                    camp.OwnerUserID = tempCampaign.OwnerUserID
                End If

                ' Because -1 is the "unchanged" sentinel, zero is a real value and gets copied.
                If tempCampaign.NumberSent >= 0 Then
                    camp.NumberSent = tempCampaign.NumberSent
                End If

                If tempCampaign.ActualCost >= 0 Then
                    camp.ActualCost = tempCampaign.ActualCost
                End If

                If tempCampaign.ExpectedResponse >= 0 Then
                    camp.ExpectedResponse = tempCampaign.ExpectedResponse
                End If

                If tempCampaign.ExpectedRevenue >= 0 Then
                    camp.ExpectedRevenue = tempCampaign.ExpectedRevenue
                End If

                ' Each campaign is imported and saved on its own, so an exception partway through
                ' leaves the earlier campaigns already saved.
                ImportAfterGroupEdit(camp, tempCampaign, defaultObj)
                camp.SaveObject()
            Next
        End Using
        Return True
    End Function

#End Region


    Protected Overrides Function CreateNew() As Campaign
        Return Global.WellaBex.BusinessLayer.Campaign.NewCampaign()
    End Function

End Class
