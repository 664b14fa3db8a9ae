' Maps a lead's business fields onto a DataLayer.TLeads row, and lets lead searches fall back from
' explicit status and stage filter arrays to the single values held in CoreInfo. ToTData copies
' scalar fields directly and splits ContactName into its five name parts. It attaches
' extended-field search data only when detail data exists.
Imports WellaBex.CommonData

<Serializable()> _
Partial Public Structure LeadInfo

    Friend Function ToTData() As DataLayer.TLeads
        ' DetailDatas is read once into a local, so the null test and the conversion below both
        ' use that one value.
        Dim details = DetailDatas
        Dim data As New DataLayer.TLeads
        data.LeadID = LeadID
        data.Address = Address.ToDb
        data.AssignedUtc = AssignedUtc
        data.ClosedUtc = ClosedUtc
        data.ContactID = ContactID
        data.FirstName = ContactName.FirstName
        data.LastName = ContactName.LastName
        data.MiddleName = ContactName.MiddleName
        data.PrefixName = ContactName.PrefixName
        data.SuffixName = ContactName.SuffixName
        data.Email = Email
        data.EmployeeID = EmployeeID
        data.LeadQualityID = LeadQualityID
        data.LeadSourceID = LeadSourceID
        data.LeadStageID = LeadStageID
        data.LeadStatusID = LeadStatusID
        data.Fax = Fax
        data.Mobile = Mobile
        data.Notes = Notes
        data.Phone = Phone
        data.PhoneExt = PhoneExt
        ' The stored contact mode is derived from the ID through Lead.ToPreferredContactMode
        ' rather than copied as the ID.
        data.PreferredContactMode = Lead.ToPreferredContactMode(PreferredContactModeID)
        data.Title = Title
        data.CompanyName = CompanyName

        data.CampaignID = CampaignID
        data.Website = Website
        If Not details Is Nothing Then
            data.ExtendedFieldSearchInfo = BizUtils.ToExtendedFieldSearchInfo(details)
            ' Descriptors come from the global cache's field list for the Lead object type; when
            ' the conversion yields Nothing, no descriptors are attached and the row carries no
            ' search info.
            If Not data.ExtendedFieldSearchInfo Is Nothing Then
                data.ExtendedFieldSearchInfo.Descriptors = GlobalCache.Instance.GetObjectDetailFieldList(ObjectTypeID.LeadID)
            End If
        End If
        Return data
    End Function

End Structure

<Serializable()> _
Partial Public Structure LeadSearchInfo
    Public Property StatusID() As Guid()
        Get
            ' An explicitly set array, even an empty one, wins. Only when none is set does a set
            ' CoreInfo status give a one-element array: status g gives {g}. Setting Nothing brings
            ' this fallback back.
            If _statusID Is Nothing AndAlso CoreInfo.LeadStatusID.HasValue Then
                Dim result(0) As Guid
                result(0) = CoreInfo.LeadStatusID.Value
                Return result
            Else
                Return _statusID
            End If
        End Get
        Set(ByVal value() As Guid)
            _statusID = value
        End Set
    End Property

    Public Property StageID() As Guid()
        Get
            ' Same fallback as StatusID, but the stage is a plain Guid, so Guid.Empty rather than
            ' a missing value means no stage filter.
            If _stageId Is Nothing AndAlso CoreInfo.LeadStageID <> Guid.Empty Then
                Dim result(0) As Guid
                result(0) = CoreInfo.LeadStageID
                Return result
            Else
                Return _stageId
            End If
        End Get
        Set(ByVal value() As Guid)
            _stageId = value
        End Set
    End Property
End Structure
