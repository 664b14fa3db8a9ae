' Narrows a contacts grid query using the grid's current find-contacts criteria and returns the
' filtered query. It starts from the builder's True predicate and ANDs on each criterion that has
' a value: account name, type and product id sets, id lists from a list object, free-text search
' words and, when the contact part of the criteria is set, coordinates, the Outlook sync flag,
' custom detail fields and core contact fields. The id lists from the list object are ORed with
' each other before being ANDed on. The additional id list is ORed onto the whole predicate last,
' so those contacts are included whatever the other filters say.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Linq
Imports WellaBex.CommonData
Imports WellaBex.Windows.Desktop.ObjectFactories

Partial Public Class ContactsDevXGridView
  Inherits GridDevXViewBase

#Region " IQueryable Filtering "

  Protected Overrides Function GetFilteredQuery(source As System.Linq.IQueryable) As System.Linq.IQueryable
    ' The ContactsView cache is dropped on every call, before the criteria are read, so the
    ' null-criteria path below still clears it.
    GlobalCache.Instance.DropCache(GetType(ContactsView))
    Dim c As FindContactsCriteria = DirectCast(Me.DataProvider.ListCrit, FindContactsCriteria)
    ' With no criteria the source is returned unchanged and uncast.
    If c Is Nothing Then
      Return source
    End If

    Dim builder As New LinqPredicateBuilder(Of ContactsView)("Contacts")
    Dim linqPredicate = builder.True
    If Not String.IsNullOrEmpty(c.Contact.AccName) Then
      linqPredicate = linqPredicate.And(Function(x) x.AccountName.Contains(c.Contact.AccName))
    End If
    If c.Types IsNot Nothing AndAlso c.Types.Length > 0 Then
      ' A contact passes if at least one of its types is in the selected set; the product filter
      ' below works the same way.
      linqPredicate = linqPredicate.And(Function(x) x.DbTypes.Any(Function(t) c.Types.ToArray().Contains(t.ContactTypeId)))
    End If
    If c.Products IsNot Nothing AndAlso c.Products.Length > 0 Then
      linqPredicate = linqPredicate.And(Function(x) x.DbProducts.Any(Function(t) c.Products.ToArray().Contains(t.ContactProductId)))
    End If
    If c.ListObject IsNot Nothing Then
      Dim customResults = BizUtils.ToNonNullArray(c.ListObject.IdList)
      Dim leadCustomResults = BizUtils.ToNonNullArray(c.ListObject.LeadIds)
      Dim acctCustomResults = BizUtils.ToNonNullArray(c.ListObject.AccountIds)
      ' This refetch runs whenever a list object is present, even when all three id arrays are
      ' empty.
      MyBase.RefetchGridAfterEdit()
      ' When all three arrays are empty no list filter is added, so the grid is not narrowed to an
      ' empty result.
      If customResults.Any OrElse leadCustomResults.Any OrElse acctCustomResults.Any Then
        ' This starts from False so that each populated list is ORed in. With account ids {5} and
        ' contact ids {10}, a row passes if AccountID is 5 or ContactId is 10.
        Dim listPredicate = PredicateBuilder.False(Of ContactsView)()
        If acctCustomResults.Any Then
          listPredicate = listPredicate.Or(Function(x) x.AccountID.HasValue AndAlso Me.AsLargeList(acctCustomResults).Contains(x.AccountID.Value))
        End If
        If customResults.Any Then
          listPredicate = listPredicate.Or(Function(x) Me.AsLargeList(customResults).Contains(x.ContactId))
        End If
        If leadCustomResults.Any Then
          listPredicate = listPredicate.Or(Function(x) x.LeadID.HasValue AndAlso Me.AsLargeList(leadCustomResults).Contains(x.LeadID.Value))
        End If
        linqPredicate = linqPredicate.And(listPredicate)

      End If
    End If
    If Not String.IsNullOrEmpty(c.Search) Then
      ' The search is split on spaces with empty entries dropped, so "  ann  smith " gives "ann"
      ' and "smith". Each word must match at least one field (AND across words, OR across fields).
      Dim words = c.Search.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
      For Each word In words
        ' This is True when the word has no Unicode letter. "555-12" is checked against Phone and
        ' Mobile, but "ann" is not. Email is searched only when RequireEmail is set.
        Dim nonPhoneOrAutoNo = Not System.Text.RegularExpressions.Regex.IsMatch(word, "\p{L}")
        linqPredicate = linqPredicate.And(Function(x) x.AccountName.Contains(word) OrElse x.FirstName.Contains(word) OrElse x.LastName.Contains(word) OrElse x.MiddleName.Contains(word) OrElse x.SuffixName.Contains(word) OrElse x.PrefixName.Contains(word) OrElse x.Salutation.Contains(word) OrElse (nonPhoneOrAutoNo And x.Phone.Contains(word)) OrElse (nonPhoneOrAutoNo And x.Mobile.Contains(word)) OrElse (c.RequireEmail AndAlso (x.Email.Contains(word))))
      Next
    End If
    If c.ContactSet Then
      If c.Contact.Coords IsNot Nothing Then
        ' Each coordinate with a value requires the contact to have a coordinate of the same type
        ' whose text contains that value.
        For Each coord As ContactCoordInfo In c.Contact.Coords
          If Not String.IsNullOrEmpty(coord.Coord) Then
            linqPredicate = linqPredicate.And(Function(x) x.DbCoords.Any(Function(cx) cx.CoordTypeID = coord.CoordTypeID AndAlso cx.Coord.Contains(coord.Coord)))
          End If
        Next
      End If
      If c.Contact.SyncWithOutlook.HasValue Then
        If c.Contact.SyncWithOutlook.Value Then
          ' When requested as True, any non-zero stored value counts as synced. When requested as
          ' False, a zero or a missing value both match.
          linqPredicate = linqPredicate.And(Function(x) x.SyncToOutlook.HasValue AndAlso x.SyncToOutlook.Value <> 0)
        Else
          linqPredicate = linqPredicate.And(Function(x) (x.SyncToOutlook.HasValue AndAlso x.SyncToOutlook.Value = 0) Or Not x.SyncToOutlook.HasValue)
        End If
      End If
      If c.Contact.DetailDatas IsNot Nothing Then
        For Each detail As WellaBex.BusinessLayer.ContactDetailData In c.Contact.DetailDatas
          ' Details without a value add no condition.
          If Not detail.FieldValue.HasNonEmptyValue Then
            Continue For
          End If
          If ConnectionManager.CustomFieldsNative Then
            ' In native custom-field mode the builder produces the condition. A Nothing result
            ' adds no filter, and the legacy matching below is skipped.
            Dim cp = builder.AddCustomFieldValue(detail, detail.FieldValue)
            If cp IsNot Nothing Then
              linqPredicate = linqPredicate.And(cp)
            End If
            Continue For
          End If
          Dim tokenSplit() As String
          Dim delim As String = ""

          ' The field's match rule chooses between token matching (newline or comma separated) and
          ' a single equality test.
          Select Case UserFieldsHelper.DatabaseFieldMatchRule(detail)
            Case UserDefinedFieldMatchRule.MatchTokenWordAfterField
              delim = Environment.NewLine
              ' Splitting on the characters of NewLine breaks on CR and LF separately.
              ' RemoveEmptyEntries discards the blank piece between them.
              tokenSplit = detail.LegacyData.Split(delim.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            Case UserDefinedFieldMatchRule.MatchTokenCSV
              ' For CSV, delim stays empty, so the token test below reduces to a substring test.
              ' Tokens "a" and "b" from "a,b" would match stored data "cab".
              tokenSplit = detail.LegacyData.Split(","c)
            Case Else
              ' In explicit mode the typed value is compared in order: date first, then numeric,
              ' else the Data text. Otherwise the stored Data must equal LegacyData exactly.
              If ConnectionManager.CustomFieldsExplicit Then
                If detail.FieldValue.Date.HasValue Then
                  linqPredicate = linqPredicate.And(Function(x) x.DbDetailDatas.Any(Function(cd) cd.ContactDetailFieldId = detail.DetailFieldId AndAlso cd.DateData.HasValue AndAlso cd.DateData.Value = detail.FieldValue.Date.Value))

                ElseIf detail.FieldValue.Numeric.HasValue Then
                  linqPredicate = linqPredicate.And(Function(x) x.DbDetailDatas.Any(Function(cd) cd.ContactDetailFieldId = detail.DetailFieldId AndAlso cd.NumericData.HasValue AndAlso cd.NumericData.Value = detail.FieldValue.Numeric.Value))
                Else
                  linqPredicate = linqPredicate.And(Function(x) x.DbDetailDatas.Any(Function(cd) cd.ContactDetailFieldId = detail.DetailFieldId AndAlso cd.Data = detail.FieldValue.Data))
                End If
              Else
                linqPredicate = linqPredicate.And(Function(x) x.DbDetailDatas.Any(Function(cd) cd.ContactDetailFieldId = detail.DetailFieldId AndAlso cd.Data = detail.LegacyData))
              End If
              ' Nothing here skips the token stage below.
              tokenSplit = Nothing
          End Select
          If Not tokenSplit Is Nothing Then
            ' Tokens are ORed, so one matching token is enough. With delim CRLF and stored data
            ' "red" CRLF "blue", token "blue" matches through EndsWith.
            Dim tokenPredicate = PredicateBuilder.False(Of ContactsView)()
            Dim tokenAddPredicate = False
            For Each token In tokenSplit
              If String.IsNullOrEmpty(token) Then
                Continue For
              End If
              tokenPredicate = tokenPredicate.Or(Function(x) x.DbDetailDatas.Any(Function(cd) cd.ContactDetailFieldId = detail.DetailFieldId AndAlso (cd.Data.Contains(delim & token & delim) OrElse cd.Data.StartsWith(token & delim) OrElse cd.Data.EndsWith(delim & token) OrElse cd.Data = token)))
              tokenAddPredicate = True
            Next
            ' The token predicate is added only if some token was non-empty. Otherwise an
            ' untouched False predicate would be ANDed in and exclude every row.
            If tokenAddPredicate Then
              linqPredicate = linqPredicate.And(tokenPredicate)
            End If
          End If
        Next
      End If
      Dim coreInfo As ContactClassInfo = c.Contact.CoreInfo
      ' Comparing with Nothing tests against the type's default value, so an id left at its
      ' default adds no filter. The same applies to LeadID and LeadSourceID.
      If coreInfo.AccountId <> Nothing Then
        linqPredicate = linqPredicate.And(Function(x) x.AccountID.HasValue AndAlso x.AccountID.Value = coreInfo.AccountId)
      End If
      If Not String.IsNullOrEmpty(coreInfo.Address1) Then
        linqPredicate = linqPredicate.And(Function(x) x.Address1.Contains(coreInfo.Address1))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Address2) Then
        linqPredicate = linqPredicate.And(Function(x) x.Address2.Contains(coreInfo.Address2))
      End If
      If Not String.IsNullOrEmpty(coreInfo.City) Then
        linqPredicate = linqPredicate.And(Function(x) x.City.Contains(coreInfo.City))
      End If
      ' Dates are filtered only when IsValidCrmDate accepts them, and then by exact equality.
      If BizUtils.IsValidCrmDate(coreInfo.Anniversary) Then
        linqPredicate = linqPredicate.And(Function(x) (x.Anniversary.HasValue AndAlso x.Anniversary.Value = coreInfo.Anniversary))
      End If
      If BizUtils.IsValidCrmDate(coreInfo.Birthday) Then
        linqPredicate = linqPredicate.And(Function(x) (x.Birthday.HasValue AndAlso x.Birthday.Value = coreInfo.Birthday))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Country) Then
        linqPredicate = linqPredicate.And(Function(x) x.Country.Contains(coreInfo.Country))
      End If
      If Not String.IsNullOrEmpty(coreInfo.CountryName) Then
        linqPredicate = linqPredicate.And(Function(x) x.CountryName.Contains(coreInfo.CountryName))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Email) Then
        linqPredicate = linqPredicate.And(Function(x) x.Email.Contains(coreInfo.Email))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Fax) Then
        linqPredicate = linqPredicate.And(Function(x) x.Fax.Contains(coreInfo.Fax))
      End If
      If Not String.IsNullOrEmpty(coreInfo.FirstName) Then
        linqPredicate = linqPredicate.And(Function(x) x.FirstName.Contains(coreInfo.FirstName))
      End If
      ' Boolean flags filter only when True. A False flag does not restrict results to non-primary
      ' contacts; OptOutFromMassMail below works the same way.
      If coreInfo.IsPrimaryContact Then
        linqPredicate = linqPredicate.And(Function(x) x.IsPrimaryContact)
      End If
      If coreInfo.LeadID <> Nothing Then
        linqPredicate = linqPredicate.And(Function(x) x.LeadID.HasValue AndAlso x.LeadID.Value = coreInfo.LeadID)
      End If
      If coreInfo.LeadSourceID <> Nothing Then
        linqPredicate = linqPredicate.And(Function(x) x.LeadSourceID.HasValue AndAlso x.LeadSourceID.Value = coreInfo.LeadSourceID)
      End If
      If Not String.IsNullOrEmpty(coreInfo.LeadSourceOther) Then
        linqPredicate = linqPredicate.And(Function(x) x.LeadSourceOther.Contains(coreInfo.LeadSourceOther))
      End If
      If Not String.IsNullOrEmpty(coreInfo.MiddleName) Then
        linqPredicate = linqPredicate.And(Function(x) x.MiddleName.Contains(coreInfo.MiddleName))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Mobile) Then
        linqPredicate = linqPredicate.And(Function(x) x.Mobile.Contains(coreInfo.Mobile))
      End If
      If coreInfo.OptOutFromMassMail Then
        linqPredicate = linqPredicate.And(Function(x) x.OptOutFromMassMail)
      End If
      ' The owner is skipped when it is the NO_USER_CHANGE sentinel's id or the default value.
      If coreInfo.OwnerID <> UserInfo.NO_USER_CHANGE.UserId AndAlso coreInfo.OwnerID <> Nothing Then
        linqPredicate = linqPredicate.And(Function(x) x.MVOwnerID.HasValue AndAlso x.MVOwnerID.Value = coreInfo.OwnerID)
      End If
      If Not String.IsNullOrEmpty(coreInfo.Phone) Then
        linqPredicate = linqPredicate.And(Function(x) x.Phone.Contains(coreInfo.Phone))
      End If
      If Not String.IsNullOrEmpty(coreInfo.PhoneExt) Then
        linqPredicate = linqPredicate.And(Function(x) x.PhoneExt.Contains(coreInfo.PhoneExt))
      End If
      If Not String.IsNullOrEmpty(coreInfo.PrefixName) Then
        linqPredicate = linqPredicate.And(Function(x) x.PrefixName.Contains(coreInfo.PrefixName))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Salutation) Then
        linqPredicate = linqPredicate.And(Function(x) x.Salutation.Contains(coreInfo.Salutation))
      End If
      If Not String.IsNullOrEmpty(coreInfo.State) Then
        ' State uses exact equality, unlike the substring matching of the other text fields.
        linqPredicate = linqPredicate.And(Function(x) x.State = coreInfo.State)
      End If
      If Not String.IsNullOrEmpty(coreInfo.SuffixName) Then
        linqPredicate = linqPredicate.And(Function(x) x.SuffixName.Contains(coreInfo.SuffixName))
      End If
      If Not String.IsNullOrEmpty(coreInfo.LastName) Then
        linqPredicate = linqPredicate.And(Function(x) x.LastName.Contains(coreInfo.LastName))
      End If
      If Not String.IsNullOrEmpty(coreInfo.Title) Then
        linqPredicate = linqPredicate.And(Function(x) x.Title.Contains(coreInfo.Title))
      End If
      If Not String.IsNullOrEmpty(coreInfo.ZipCode) Then
        linqPredicate = linqPredicate.And(Function(x) x.ZipCode.Contains(coreInfo.ZipCode))
      End If
    End If
    If c.AdditionalIdList IsNot Nothing AndAlso c.AdditionalIdList.Count > 0 Then
      ' Or is applied to the whole accumulated predicate, so these contact ids are returned even
      ' when they fail every other criterion.
      linqPredicate = linqPredicate.Or(Function(x) AsLargeList(c.AdditionalIdList.ToArray).Contains(x.ContactId))
    End If

    ' The source is cast to IQueryable(Of ContactsView) before Where is applied, so it must have
    ' that element type.
    Return DirectCast(source, System.Linq.IQueryable(Of ContactsView)).Where(linqPredicate)

  End Function
#End Region
End Class
