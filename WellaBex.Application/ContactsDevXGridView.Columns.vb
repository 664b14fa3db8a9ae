' Defines the contacts grid view's columns and supplies the contact-specific behaviour the base
' grid view calls back into. This covers the default sort, the value lists offered for
' custom-property columns, the mapping of custom column names to extended field names, how row
' keys resolve to Contact objects, and how each contact's two type loaders are loaded before
' filtering. FixColumns builds the built-in columns, applies a default sort only if none exists,
' restores user custom columns, then hands over to the base class. All loading goes through the
' EnsureLoadInSync overloads: the Object overload dispatches to the single-contact or collection
' overload, and the batch method feeds the collection overload in chunks.
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports WellaBex.WinControls.Integration
Imports CSLA
Imports WellaBex.Excel.Reporting
Imports Janus.Windows.UI.CommandBars
Imports WellaBex.WinControls.Pleasantries
Imports WellaBex.BusinessLayer
Imports System.Reflection
Imports System.Linq.Expressions
Imports WellaBex.WinControls.DevExpress
Imports WellaBex.WinControls.Integration.GridUI
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Data
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.BusinessObjects

Partial Public Class ContactsDevXGridView
    Inherits GridDevXViewBase
    Implements ISearchResultBanners

    ''' <summary>
    ''' Every row gets the same indicator image, the first entry in images, whatever the row handle.
    ''' </summary>
    Protected Overrides Function GetRowIndicatorImage(ByVal rowHandle As Integer) As Drawing.Image
        Return images.Images(0)
    End Function

#Region "Column definitions"

    Protected Overrides Sub FixColumns()
        ' The view uses the same image collection that GetRowIndicatorImage reads from.
        MyBase.GridView.Images = images

        Dim colAccount = CreateDynColumn("AccountName", "Account", True)

        Dim colAccountNumber = CreateDynColumn("AccountNumber", "Account Number", False)

        Dim colContact = CreateDynColumn("ListName", "Contact", True)

        ' The account-then-contact sort is added only when the view has no sorted columns yet, so
        ' an existing sort is not overwritten. Account is the primary key and contact breaks ties.
        If MyBase.GridView.SortedColumns.Count = 0 Then
            MyBase.GridView.SortInfo.AddRange(New GridColumnSortInfo() {
                New GridColumnSortInfo(colAccount, ColumnSortOrder.Ascending),
                New GridColumnSortInfo(colContact, ColumnSortOrder.Ascending)
                })
        End If

        ' ContactId can be neither hidden nor filtered by the user. It is also always fetched
        ' through ExtraPropertyFields.
        Dim colContactId = CreateDynColumn("ContactId", "Contact Id", False)
        colContactId.OptionsColumn.AllowShowHide = False
        colContactId.OptionsFilter.AllowFilter = False

        Dim colJobTitle = CreateDynColumn("Title", True)

        Dim colFromEmail = CreateDynColumn("Email", True)
        MarkColumnAsClickable(colFromEmail, ClickableMode.Email)
        Dim colPhone = CreateDynColumn("Phone", True)
        Dim colPhoneExt = CreateDynColumn("PhoneExt", False)
        Dim colMobile = CreateDynColumn("Mobile", True)

        Dim colFax = CreateDynColumn("Fax", False)

        Dim colAddressBarAddress1 = CreateDynColumn("Address1", "Address", False)

        Dim colAddressBarAddress2 = CreateDynColumn("Address2", False)

        Dim colAddressBarAddress3 = CreateDynColumn("City", False)

        Dim colAddressBarAddress4 = CreateDynColumn("State", False)

        Dim colAddressBarZip = CreateDynColumn("ZipCode", "Zip", False)

        CreateAuditColumns()

        Dim colAssignedTo = CreateDynColumn("OwnerName", "Owner", False)
        Dim colCountry = CreateDynColumn("CountryName", "Country Name", False)

        Dim colCountryId = CreateDynColumn("Country", "Country Code", False)

        Dim colOptOut = CreateDynColumn("OptOutFromMassMail", "Opt out", False)

        Dim colPrefixes = CreateDynColumn("PrefixName", "Name-1.Prefix", False)

        Dim colFirstNames = CreateDynColumn("FirstName", "Name-2.First", False)

        Dim colMiddleName = CreateDynColumn("MiddleName", "Name-3.Middle", False)

        Dim colLastName = CreateDynColumn("LastName", "Name-4.Last", False)

        Dim colSuffix = CreateDynColumn("SuffixName", "Name-5.Suffix", False)

        Dim colSalutation = CreateDynColumn("Salutation", False)

        Dim colLeadSource = CreateDynColumn("LeadSourceName", "Lead Source", False)

        ' The Nothing check means the width is set only when the column was actually created.
        Dim colPrimary = CreateDynColumn("IsPrimaryContact", "Primary", False)
        If colPrimary IsNot Nothing Then
            colPrimary.Width = 44
        End If

        ' Custom columns are restored under the "Contacts" key after the built-in columns exist
        ' and before the base FixColumns runs.
        RestoreCustomColumns("Contacts")

        MyBase.FixColumns()
    End Sub
#End Region

    Protected Overrides Function GetColumnValues(column As GridColumn) As Object()
        ' Only columns whose field name parses as a Guid property ID get a value list. Any other
        ' column falls through to Return Nothing.
        With New With {.fieldInfo = GetFieldInfo(column), .propId = BusinessLayer.BizUtils.ParseGuid(GetFieldInfo(column).Name)}
            If .propId.HasValue Then
                ' The two multitype property IDs return the sorted contact type or product lists
                ' as they are. Every other Guid looks up a detail field definition.
                If .propId.Value = ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES Then
                    Return (From k In GlobalCache.Instance.GetContactTypeList.AsSorted).ToArray
                ElseIf .propId.Value = ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS Then
                    Return (From k In GlobalCache.Instance.GetContactProductList.AsSorted).ToArray
                End If
                ' The detail field is matched by a case-insensitive name comparison. When there is
                ' no match, details is Nothing.
                Dim details = GlobalCache.Instance.GetContactDetailFieldList.FirstOrDefault(Function(k) String.Equals(k.Name, GetFieldInfo(column).Name, StringComparison.OrdinalIgnoreCase))
                If UserFieldsHelper.GetDatabaseFieldType(details) = DatabaseFieldType.FLD_DROP_DOWN Then
                    With New With {.namedObjects = GlobalCache.Instance.GetNamedObjectsAsHierarchy(details.DetailFieldId)}
                        ' Drop-down fields offer the full paths ("A/B/C") of the hierarchy, not the
                        ' objects.
                        Return (From k In .namedObjects.AsSorted Select String.Join(Of NamedObject)("/", .namedObjects.FindFullPath(k))).Cast(Of Object)().ToArray()
                    End With
                ElseIf details IsNot Nothing AndAlso details.DropDownValueList IsNot Nothing Then
                    ' Other detail fields offer their fixed drop-down values when they have a
                    ' list. Otherwise the method returns Nothing.
                    Return details.DropDownValueList.Cast(Of Object)().ToArray()
                End If
            End If

            Return Nothing
        End With
    End Function

    Protected Overrides ReadOnly Property ReportingFolderName As String
        Get
            Return "Context_ContactList"
        End Get
    End Property

    ''' <summary>
    ''' Exposes the cached contact detail field definitions through the ILegacyFieldInfo interface.
    ''' </summary>
    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of ILegacyFieldInfo)
        Return GlobalCache.Instance.GetContactDetailFieldList.Cast(Of ILegacyFieldInfo)
    End Function

    ''' <summary>
    ''' Not applicable to this old view.
    ''' </summary>
    Public Overloads Overrides Sub UpdateDropDownColumns(baseOnly As Boolean)

    End Sub

    ''' <summary>
    ''' The getter reports the label's visibility. The setter keeps the grid's visibility as its
    ''' exact opposite.
    ''' </summary>
    Public Property ShowDoYourSearchBanner() As Boolean Implements ISearchResultBanners.ShowDoYourSearchBanner
        Get
            Return lblDoYoursearchBanner.Visible
        End Get
        Set(value As Boolean)
            lblDoYoursearchBanner.Visible = value

            '' We hide/show the grid to show the Do your Search banner, when there are no results.
            GridEX.Visible = Not value
        End Set
    End Property
    ''' <summary>
    ''' Only the custom columns Types1 and Types2 have extended field names, derived from the types
    ''' and products property IDs respectively. All other columns return Nothing.
    ''' </summary>
    Protected Overrides Function ResolveCustomColumnToExtendedFieldName(column As GridColumn) As String
        Select Case column.FieldName
            Case "Types1"
                Return ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.GetFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES))
            Case "Types2"
                Return ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.GetFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS))
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Returns the <see cref="PropertyInfo"/> array corresponding to "base" columns required always (regardless of chosen column selection)
    ''' </summary>
    Protected Overrides ReadOnly Property ExtraPropertyFields As PropertyInfo()
        Get
            Dim type = GetType(Contact)
            ' ContactId is requested whatever columns the user has chosen.
            Return {type.GetProperty("ContactId")}
        End Get
    End Property

    ''' <summary>
    ''' Runs on a background worker and holds one locked open connection for the whole loop. Returns
    ''' False as soon as cancellation is requested and True once every row is loaded. An empty array
    ''' skips the loop, so the division never runs with zero rows.
    ''' </summary>
    Protected Overrides Function DoBackgroundPrepareForFilter(bgWorker As System.ComponentModel.BackgroundWorker, rowObjects As Object()) As Boolean
        Using (ConnectionManager.DatabaseHelperInstance.LockOpenConnection())
            Dim nRows As Integer = 0

            Dim lastUpdateAt As Integer = 0

            Dim rowContact As Contact
            Dim o As Object
            For Each o In rowObjects
                If bgWorker.CancellationPending Then Return False
                ' Every row object must be a Contact, because DirectCast throws on anything else.
                rowContact = DirectCast(o, Contact)

                EnsureLoadInSync(rowContact)

                nRows += 1
                ' Floating division followed by CInt rounding. For example, row 3 of 7 gives 300/7
                ' = 42.86, which is reported as 43. Progress is reported only when the value
                ' rises, so at most 100 reports are made.
                Dim progress As Integer = CInt(Math.Min(100, (nRows * 100) / rowObjects.Length))
                If progress > lastUpdateAt Then
                    lastUpdateAt = progress

                    bgWorker.ReportProgress(progress)
                End If
            Next
        End Using

        Return True
    End Function

    Protected Overrides Sub EnsureLoadBatchInSync(list As System.Collections.Generic.IEnumerable(Of Object))
        ' Non-Contact items are dropped when the working list is built. Each pass then takes up to
        ' THRESHOLD_QUICK contacts from the front and removes them. For example, 250 contacts with
        ' a threshold of 100 load as 100, 100 and 50.
        Dim contacts = New List(Of Contact)(list.OfType(Of Contact))
        While contacts.Count > 0
            Dim batch = contacts.Take(Math.Min(contacts.Count, THRESHOLD_QUICK)).ToArray
            ' A Contact array widens to IEnumerable(Of Contact), so this calls the shared
            ' collection overload rather than the Object overload.
            EnsureLoadInSync(batch)
            contacts.RemoveRange(0, batch.Count)
        End While
    End Sub

    Protected Friend Overrides Sub EnsureLoadInSync(obj As Object)
        ' Nothing is ignored. A single Contact is checked before a collection, and any other type
        ' is only logged at verbose level without loading anything.
        If obj Is Nothing Then Return

        Dim c = TryCast(obj, Contact)
        If c IsNot Nothing Then
            EnsureLoadInSync(c)
            Return
        End If

        Dim contacts = TryCast(obj, IEnumerable(Of Contact))
        If contacts IsNot Nothing Then
            EnsureLoadInSync(contacts)
            Return
        End If

        ' Placeholder {1} receives the object itself and {0} its type name.
        GCF.LogService.LogVerbose("Unable to load object type {1}, {0}", obj.GetType.FullName, obj)
    End Sub

    Protected Overrides ReadOnly Property GetResolveObjectConverter As System.Converter(Of Object(), Object)
        Get
            ' The base view uses this converter to turn an array of row keys back into a Contact.
            Return New Converter(Of Object(), Object)(AddressOf ResolveContact)
        End Get
    End Property

    Private Shared Function ResolveContact(keys() As Object) As Object
        ' Any Guid key is used first. If no key is a Guid, or the Guid found is Guid.Empty, string
        ' keys longer than 30 characters are tried in order.
        Dim id As Guid = keys.OfType(Of Guid).FirstOrDefault()
        If id = Guid.Empty Then
            For Each key In keys
                Dim stringForm = TryCast(key, String)
                If stringForm IsNot Nothing AndAlso stringForm IsNot Nothing AndAlso stringForm.Length > 30 Then
                    Try

                        ' A string that fails to parse moves on to the next key. The first one
                        ' that parses ends the search.
                        id = New Guid(stringForm)
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                End If
            Next
        End If
        ' When no usable id is found, for example with keys {"short", 5}, the result is Nothing
        ' and no lookup runs.
        If id <> Guid.Empty Then
            Return Contact.GetContact(id)
        End If
        Return Nothing
    End Function

    Friend Overloads Shared Sub EnsureLoadInSync(contacts As IEnumerable(Of Contact))
        ' Loading for a whole collection is delegated to Contact.EnsureLoadInSync.
        Contact.EnsureLoadInSync(contacts)
    End Sub

    ''' <summary>
    ''' Loads both type lists, types first and then products. c must not be Nothing, because it is
    ''' dereferenced directly.
    ''' </summary>
    Friend Overloads Shared Sub EnsureLoadInSync(c As Contact)
        c.ContactTypes1Loader.EnsureLoadInSync()
        c.ContactTypes2Loader.EnsureLoadInSync()
    End Sub

    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()

        ' After the base handling, each of the four commands is shown only if its matching module
        ' action is permitted.
        SetVisible(cmdMailMerge, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MAILMERGE))
        SetVisible(cmdPrintLabels, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINTLABELS))
        SetVisible(cmdExcelExport, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
        SetVisible(cmdEmail, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MASSEMAIL))
    End Sub

    Protected Overrides Function GroupEdit() As Boolean
        ' Group editing is delegated entirely to ListHelper.
        Return ListHelper.GroupEdit()
    End Function

End Class
