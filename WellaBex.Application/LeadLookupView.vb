' Provides the lead lookup, a text search box with two filter combos: one for lead status, with an
' "(all leads)" entry, and one checked list for lead stage. DoSearch builds a LeadSearchInfo from
' the text and the combos and saves it to the leads folder. It then either completes at once, for
' LINQ-backed folders, or runs bgFetch, whose DoWorkInner calls Leads.GetLeads. OnSearchCompleted
' loads the result into the folder and re-enables the combos that DoSearch disabled for text
' searches.
Imports Janus.Windows.GridEX

Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Friend Class LeadLookupView
    Inherits TextCategoryLookupView(Of Lead, LeadInfo)

    ''' <summary>
    ''' Counts the rows of the LeadsViews query; the Using block disposes the context after
    ''' counting.
    ''' </summary>
    Protected Overrides Function GetNumberOfLinqDomainRecord() As Integer
        Using ctx = Linq.ClarityGridDataContext.CreateWrapped
            Return ctx.LeadsViews.Count
        End Using
    End Function

    Public Shadows Sub Init(ByVal skin As WellaBex.WinControls.Skins.ILookupTextWithCategories)
        ' Nothing is passed as the base's second argument; the category combos are created and
        ' placed here instead.
        MyBase.Init(skin, Nothing)

        'C1
        ContactType1CheckedComboBox1 = New ValueComboBox

        ContactType1CheckedComboBox1.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        ContactType1CheckedComboBox1.Sorted = False

        'C2
        ContactType2CheckedComboBox1 = New NamedObjectsCheckedComboBox

        skin.PlaceCategory1(ContactType1CheckedComboBox1)
        skin.PlaceCategory2(ContactType2CheckedComboBox1)

        SkinObject.SetCategoryCaptions(WinControls.Skins.LookupWithCategoriesVisualType.GenericApp _
                                      , "Lead Status" _
                                      , "Lead Stage" _
                                    )
    End Sub

    Protected Overrides Sub UpdateLookupInner()
        MyBase.UpdateLookupInner()

        Dim itemList As New List(Of NameWithId)
        ' NonExistingGuid marks the "(all leads)" entry; DoSearch compares against it to leave
        ' StatusID unset.
        itemList.Add(New NameWithId With {
            .Id = BizUtils.NonExistingGuid _
            , .Name = "(all leads)"
        })
        itemList.AddRange(ObjectTypeID.GetKnownLeadStatusID)
        ContactType1CheckedComboBox1.Items = itemList.ToArray


        ' Assigning Guid.Empty first makes the following assignment a real change of value even
        ' when it was already LeadStageID.
        ContactType2CheckedComboBox1.ObjectTypeID = Guid.Empty
        ContactType2CheckedComboBox1.ObjectTypeID = ObjectTypeID.LeadStageID

    End Sub

    Private WithEvents ContactType1CheckedComboBox1 As ValueComboBox
    Private WithEvents ContactType2CheckedComboBox1 As NamedObjectsCheckedComboBox

    Protected Overrides Sub UpdateLabel()
        Try
        Catch ex As Exception
        End Try
    End Sub

    Protected Overrides Sub DoWorkInner(e As System.ComponentModel.DoWorkEventArgs)
        Dim bg As BgWrapper
        Dim ioh As IAsyncOpHost

        ' With asynchronous calls avoided, GetLeads receives no host and nothing below checks for
        ' cancellation.
        If WellaBexApp.AvoidAsynchronousCalls Then
            ioh = Nothing
        Else
            bg = New BgWrapper(bgFetch)
            ioh = bg
        End If

        Dim currentSearchInfo = CType(e.Argument, LeadSearchInfo)
        e.Result = Leads.GetLeads(currentSearchInfo, ioh)

        If ioh IsNot Nothing Then
            ' Propagates a cancellation requested through the wrapper, for example by DoSearch
            ' calling CancelAsync for a newer search.
            e.Cancel = ioh.IsNeedToCancelBatch
        End If

    End Sub

    Protected Overrides Sub OnSearchCompleted(result As Object, success As Boolean)
        If success Then

            ' The status combo is still enabled only after a search DoSearch started with an
            ' object set, where the stage filter does not apply, so clear the stage checks.
            If ContactType1CheckedComboBox1.Enabled Then
                ContactType2CheckedComboBox1.InnerControl.UncheckAll()
            End If

            LoadFolder(result, True)

        End If

        ' Runs on failure too, so the combos disabled in DoSearch are never left disabled.
        ContactType1CheckedComboBox1.Enabled = True
        ContactType2CheckedComboBox1.Enabled = True

    End Sub

    Protected Overrides Sub ClearAll()
        MyBase.ClearAll()
        ContactType2CheckedComboBox1.InnerControl.UncheckAll()
    End Sub

    Protected Overrides Function GetFolder() As ApplicationFolder
        Return WellaBexApp.RootFolder.LeadsFolder
    End Function

    Protected Overrides Sub DoSearch(data As SearchData, useCombos As Boolean)
        ' A search requested while a fetch runs is stored in nextSearch and nextUseCombos, and the
        ' running fetch is cancelled.
        If bgFetch.IsBusy Then
            nextSearch = data
            nextUseCombos = useCombos
            bgFetch.CancelAsync()
        Else
            Dim currentSearchInfo As New LeadSearchInfo With {.Search = data.Text _
          , .CoreInfo = data.Obj _
          , .CoreSet = data.IsObjectSet _
             }

            ' Status and stage filters apply only to text searches; the combos stay disabled until
            ' OnSearchCompleted.
            If Not data.IsObjectSet Then
                ContactType1CheckedComboBox1.Enabled = False
                ContactType2CheckedComboBox1.Enabled = False

                If ContactType1CheckedComboBox1.SelectedId <> BizUtils.NonExistingGuid Then
                    currentSearchInfo.StatusID = New Guid() {ContactType1CheckedComboBox1.SelectedId}
                End If

                ' When useCombos is False, stage checks are ignored even if some are ticked.
                If useCombos AndAlso ContactType2CheckedComboBox1.InnerControl.CheckedValues IsNot Nothing Then
                    currentSearchInfo.StageID = ContactType2CheckedComboBox1.InnerControl.CheckedValues.Select(Function(x) CType(x, Guid)).ToArray
                End If
            End If

            ' An object search records the skin's displayed text rather than the search text.
            lastToSearch = If(data.IsObjectSet, SkinObject.Text, data.Text)
            nextSearch = Nothing

            Dim folder = GetFolder()
            ' Saves the criteria to the folder state before fetching, so it is stored even if the
            ' fetch is cancelled.
            folder.GetStateSerializer.Save(currentSearchInfo)


            If TypeOf folder.CurrentContentView Is LeadsDevXGridView Then
                DirectCast(folder.CurrentContentView, LeadsDevXGridView).OnFilterStatus(currentSearchInfo)
            End If

            If folder.DataProvider.IsLinq Then
                ' LINQ providers skip the background fetch; the search info itself is passed as
                ' the result to LoadFolder.
                OnSearchCompleted(currentSearchInfo, True)
            Else
                bgFetch.RunWorkerAsync(currentSearchInfo)
            End If
        End If
    End Sub

    Protected Overrides Function CreateDataForm() As DataForm
        ' The add-new lead form is reused as the advanced search dialog.
        Dim df As New LeadsDataForm(DataFormMode.AddNew)
        df.Text = "Leads - Advanced Search"
        df.OkButtonText = "Search"
        df.uipBottom.Closed = True
        df.Height = 375

        df.IsAdvancedSearch = True
        df.SaveSize = False

        df.LeadDataControl1.cmbOwner.EmptyUserAllowed = False
        df.LeadDataControl1.IsSearch = True
        Return df
    End Function

    Protected Overrides Function CreateNewObject(mode As NewObjectMode) As Lead
        Return Lead.NewLead(mode)
    End Function

    Private Sub ContactType1CheckedComboBox1_SelectedIdChanged(sender As Object, _
                                                               e As EventArgs _
                                                               ) _
        Handles ContactType1CheckedComboBox1.SelectedIdChanged

        ' Suppressed while UpdateLookupInner repopulates the items, so reloading the list does not
        ' start a search.
        If Not IsInUpdateLookup Then
            DoSearch()
        End If
    End Sub


End Class
