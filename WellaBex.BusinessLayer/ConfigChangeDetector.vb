' Detects configuration changes that require the per-object snapshot tables to be rebuilt, for
' contacts, accounts, opportunities, quotations, sales, cases, leads, campaigns and tasks. Each
' kind gets a ConfigChangeElement that wraps its snapshot helper type and keeps the field list
' that helper reported when it was last checked. When the detector is built, the field
' initializers run each element's Init and cache the account and contact type and product lists.
' DispatchUpdate later clears GlobalCache and compares the fresh configuration against those saved
' states. It then forces rebuilds or re-creates extension info where needed, and maps the outcome
' to a RefreshMode.
Imports WellaBex.BusinessLayer.BusinessObjects.Enums
Imports WellaBex.LocalDb
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports WellaBex.DataLayer

Public Class ConfigChangeDetector

    ''' <summary>
    ''' Tracks one helper type; every operation creates a fresh T and disposes it through Using, so
    ''' no helper instance outlives a call.
    ''' </summary>
    Private Class ConfigChangeElement(Of T As {ISnapshotHelperBase, New})
        ''' <summary>
        ''' True when the last Init found invalid snapshot fields, False when they validated;
        ''' RecreateAsNecessary only asks the helper to rebuild when this is not False.
        ''' </summary>
        Private needToRecreateChecked As Boolean?
        ''' <summary>
        ''' Baseline for DetectFieldChange: the helper's custom fields at the last Init, or Nothing
        ''' when validation failed.
        ''' </summary>
        Private allFields() As DAL.DatabaseFieldInfo

        Public Sub New()
            Init()
        End Sub

        ''' <summary>
        ''' Runs on construction and again at each DetectFieldChange, replacing both fields each
        ''' time.
        ''' </summary>
        Private Sub Init()
            Using inst = New T
                inst.PrepareFields()
                If inst.ValidateSnapshotFields() Then
                    needToRecreateChecked = False
                    allFields = inst.AllCustomFields
                Else
                    allFields = Nothing
                    needToRecreateChecked = True
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Gates every CreateExtensionInfo call made when ForceCreateExtensionInfo is set:
        ''' extension info is only created when the root database folder's factory reports it can
        ''' create a new database.
        ''' </summary>
        Private Shared Function CanCreateExtensionInfo() As Boolean
            Return ConnectionManager.DatabaseHelperInstance.GetFactory(BizUtils.RootDatabaseFolder).CanCreateNewDatabase
        End Function

        ''' <summary>
        ''' Returns the helper's own result only when a rebuild was pending; otherwise returns
        ''' False. For example, if fields validated at construction, the helper's
        ''' RecreateAsNecessary is never called and extension info is created only when forced and
        ''' possible.
        ''' </summary>
        Public Function RecreateAsNecessary(ByVal forceCreateExtensionInfo As Boolean) As Boolean
            Dim old_needToRecreateChecked = needToRecreateChecked
            If Not old_needToRecreateChecked.HasValue OrElse old_needToRecreateChecked.Value Then
                Using inst = New T
                    Dim res = inst.RecreateAsNecessary()
                    ' The helper did not rebuild, so forcing still tries to make sure the
                    ' extension info exists.
                    If Not (res) Then
                        'Here forceCreateExtensionInfo means do anything possible to ensure that extner storages were created
                        If forceCreateExtensionInfo AndAlso CanCreateExtensionInfo() Then inst.CreateExtensionInfo()
                    End If
                    Return res
                End Using
            End If

            If forceCreateExtensionInfo AndAlso CanCreateExtensionInfo() Then
                'create extension info only if possible (even though theoretically is possible wouldn't really work for some reason
                Using inst = New T
                    inst.CreateExtensionInfo()
                End Using
            End If


            Return False
        End Function

        ''' <summary>
        ''' Returns True only when a structural change forced a full rebuild; a format-only change
        ''' re-creates extension info and returns False. Example: old [Name:Text, Due:Date] and new
        ''' [name:Text, Due:Date with another format] gives no rebuild, because the name match
        ''' ignores case, then CreateExtensionInfo runs and the result is False.
        ''' </summary>
        Public Function DetectFieldChange() As Boolean
            ' Init overwrites allFields, so the previous list must be saved first.
            Dim allfieldsOld = allFields
            Init()
            Dim needToRecreate As Boolean
            Dim needToReinitExtensionInfos As Boolean
            ' Nothing on either side means validation failed at some point, which is treated like
            ' a structural change.
            If allFields Is Nothing OrElse allfieldsOld Is Nothing OrElse allFields.Count <> allfieldsOld.Count Then
                needToRecreate = True
            Else
                needToRecreate = False
                ' Fields are matched by position, so two swapped fields show up as a name mismatch
                ' and force a rebuild.
                For i = 0 To allfieldsOld.Count - 1
                    Dim old = allfieldsOld(i)
                    Dim cur = allFields(i)
                    'ATTENTION: if one of those conditions is met, then we detected a conflicting change
                    If old.FieldType <> cur.FieldType OrElse Not String.Equals(old.Name, cur.Name, StringComparison.InvariantCultureIgnoreCase) Then
                        needToRecreate = True
                        ' A rebuild covers everything, so the rest of the list does not need
                        ' checking; any format flag already set is ignored by the If below.
                        Exit For
                    ElseIf old.Format <> cur.Format Then
                        needToReinitExtensionInfos = True
                    End If
                Next
            End If

            If needToRecreate Then
                ForceRecreate()
            ElseIf needToReinitExtensionInfos Then
                'here we need to recreate ExtensionTableInfos for acc/contact type/prod
                Using inst = New T
                    inst.CreateExtensionInfo()
                End Using
            End If
            Return needToRecreate
        End Function

        ''' <summary>
        ''' Rebuilds unconditionally but leaves allFields and needToRecreateChecked untouched.
        ''' </summary>
        Public Sub ForceRecreate()
            Using inst = New T
                inst.DoWork()
            End Using
        End Sub

    End Class

    ''' <summary>
    ''' Each element runs Init here, so the baselines reflect the configuration at the moment the
    ''' detector is constructed.
    ''' </summary>
    Private e_contacts As New ConfigChangeElement(Of ContactsSnapshotHelper), e_accounts As New ConfigChangeElement(Of AccountsSnapshotHelper), _
            e_opps As New ConfigChangeElement(Of OpportunitiesSnapshotHelper), e_quots As New ConfigChangeElement(Of QuotationsSnapshotHelper), _
            e_sales As New ConfigChangeElement(Of SalesSnapshotHelper), e_cases As New ConfigChangeElement(Of CaseSnapshotHelper), _
            e_leads As New ConfigChangeElement(Of LeadSnapshotHelper), e_camp As New ConfigChangeElement(Of CampaignSnapshotHelper), _
            e_task As New ConfigChangeElement(Of TaskSnapshotHelper)

    ''' <summary>
    ''' Passed unchanged to every element's RecreateAsNecessary.
    ''' </summary>
    Public Property ForceCreateExtensionInfo As Boolean

    ''' <summary>
    ''' Calls run in this fixed order, contacts, accounts and tasks first, and their Boolean results
    ''' are discarded.
    ''' </summary>
    Public Sub RecreateAsNecessary()
        e_contacts.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_accounts.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_task.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_opps.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_quots.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_sales.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_cases.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_leads.RecreateAsNecessary(ForceCreateExtensionInfo)
        e_camp.RecreateAsNecessary(ForceCreateExtensionInfo)

    End Sub

    ''' <summary>
    ''' A skip flag bypasses the comparison for that object kind; its effect on the result differs
    ''' by kind, as DispatchUpdate shows.
    ''' </summary>
    Public SkipCheckingAccounts As Boolean, _
            SkipCheckingContacts As Boolean, _
            SkipCheckingOpportunities As Boolean, _
            SkipCheckingQuotations As Boolean, _
            SkipCheckingSales As Boolean, _
            SkipCheckingCases As Boolean, _
            SkipCheckingLeads As Boolean, _
            SkipCheckingCampaigns As Boolean, _
            SkipCheckingTasks As Boolean

    ''' <summary>
    ''' Set only when the detector is built; DispatchUpdate compares the reloaded lists against
    ''' these.
    ''' </summary>
    Private cachedAccTypes As AccountTypeList = GlobalCache.Instance.GetAccountTypeList, _
        cachedAccProducts As AccountProductList = GlobalCache.Instance.GetAccountProductList, _
        cachedContactTypes As ContactTypeList = GlobalCache.Instance.GetContactTypeList, _
        cachedContactProducts As ContactProductList = GlobalCache.Instance.GetContactProductList

    Public Function DispatchUpdate() As RefreshMode
        Dim configChanged = False
        'RESET all caches
        GlobalCache.ClearCache()

        If Not SkipCheckingContacts Then
            ' A changed type or product list forces a rebuild directly; DetectFieldChange is
            ' skipped in that case, so this element's field baseline is not refreshed.
            If Not GlobalCache.Instance.GetContactTypeList.SameAs(cachedContactTypes) OrElse Not GlobalCache.Instance.GetContactProductList.SameAs(cachedContactProducts) Then
                e_contacts.ForceRecreate()
                configChanged = True
            ElseIf e_contacts.DetectFieldChange Then
                configChanged = True
            End If
        Else
            'if never check we're requesting contacts, let's force contact sp
            configChanged = True
        End If

        If Not SkipCheckingAccounts Then
            If Not GlobalCache.Instance.GetAccountTypeList.SameAs(cachedAccTypes) OrElse Not GlobalCache.Instance.GetAccountProductList.SameAs(cachedAccProducts) Then
                e_accounts.ForceRecreate()
                configChanged = True
            ElseIf e_accounts.DetectFieldChange Then
                configChanged = True
            End If
        Else
            'if never check we're requesting contacts, let's force contact sp
            configChanged = True
        End If

        ' For opportunities and quotations, as for contacts and accounts, a skipped check counts
        ' as a configuration change.
        If Not SkipCheckingOpportunities Then
            If e_opps.DetectFieldChange Then
                configChanged = True
            End If
        Else
            configChanged = True
        End If

        If Not SkipCheckingQuotations Then
            If e_quots.DetectFieldChange Then
                configChanged = True
            End If
        Else
            configChanged = True
        End If

        ' For sales, cases, leads, campaigns and tasks, a skipped check leaves configChanged as it
        ' was.
        If Not SkipCheckingSales Then
            If e_sales.DetectFieldChange Then
                configChanged = True
            End If
        End If

        If Not SkipCheckingCases Then
            If e_cases.DetectFieldChange Then
                configChanged = True
            End If
        End If

        If Not SkipCheckingLeads Then
            If e_leads.DetectFieldChange Then
                configChanged = True
            End If
        End If

        If Not SkipCheckingCampaigns Then
            If e_camp.DetectFieldChange Then
                configChanged = True
            End If
        End If

        If Not SkipCheckingTasks Then
            If e_task.DetectFieldChange Then
                configChanged = True
            End If
        End If


        ' A single changed or skipped-as-changed kind is enough to report ConfigChanged.
        If configChanged Then
            Return RefreshMode.ConfigChanged
        End If

        'regular data update 
        Return RefreshMode.None
    End Function
End Class
