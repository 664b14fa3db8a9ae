' Implements a CRM contact as a CSLA business object whose scalar fields live in the _info record,
' reached through pairs of private and public properties. The public setters limit input length,
' raise change notifications and copy phone, email and address values into the Coords collection.
' Related records such as notes, activities, tasks, opportunities, quotations, sales, types and
' products sit behind lazy loaders, which IsDirty, IsValid, EnumerateSubCollections and
' UpdateChildren walk. ContactBatchLoader fills types, products and details for many contacts at
' once. The data portal methods create, fetch, insert, update and delete the row through
' TContacts, and ShowOnMap collects markers that ExecuteShowOnMap later geocodes, filters and
' uploads in the background.
Imports System.Linq.Expressions
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports System.Text.RegularExpressions
Imports System.Runtime.Serialization.Json
Imports System.IO
Imports WellaBex.Wcf.ServiceContracts
Imports System.Web
Imports System.ServiceModel
Imports System.Diagnostics
Imports WellaBex.DAL
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports System.Net
Imports Csla
Imports Csla.Data

<Serializable()>
<CommonData.ObjectType(CommonData.KnownObjectType.Contact)>
Partial Public NotInheritable Class Contact
    Inherits WellaBex.BusinessLayer.ClarityObjectCsla(Of Contact)
    Implements WellaBex.CommonData.IContactRefObject, WellaBex.CommonData.IAccountRefObject, WellaBex.BusinessLayer.IContactNameData, WellaBex.BusinessLayer.IContactObject, WellaBex.BusinessLayer.IContactTasksContainer, WellaBex.BusinessLayer.IAddressLines, WellaBex.BusinessLayer.IHasContactName, WellaBex.BusinessLayer.IContactInfo, WellaBex.BusinessLayer.ILeadRefObject, WellaBex.CommonData.IHasOwner, WellaBex.IDetailData, WellaBex.BusinessLayer.INoteContainer, WellaBex.BusinessLayer.IInitializableWithAccountAndContact, ISerializedTo(Of ContactFullInfo)

#Region " Business Methods "

    ''' <summary>
    ''' With setNew Nothing, IsNew decides. True passes ContactUpdatedFlags.All as the force flags, False passes None. No
    ''' overwrite check is supplied.
    ''' </summary>
    Public Overloads Function SetAccount(ByVal accountId As Guid, Optional ByVal setNew As Boolean? = Nothing) As ContactUpdatedFlags
        ' GetValueOrDefault(IsNew) lets an explicit True or False win and uses IsNew only when
        ' Nothing is passed. DataPortal_Create for an email recipient, for example, passes True,
        ' so account values are forced in even though IsNew alone would decide the same thing
        ' there.
        Return Me.SetAccount(accountId, If(setNew.GetValueOrDefault(IsNew), ContactUpdatedFlags.All, ContactUpdatedFlags.None), Nothing)
    End Function

    ''' <summary>
    ''' Wraps this contact as a common object, lets the data conversion service apply the account to
    ''' it under the force flags and overwrite check, and copies the result back. The account id is
    ''' stored afterwards whatever the service decided, so the contact always ends up pointing at
    ''' accountId.
    ''' </summary>
    Public Overloads Function SetAccount(ByVal accountId As Guid, ByVal forceUpdateFlags As ContactUpdatedFlags, ByVal verifyOverwrite As Converter(Of ContactUpdatedFlags, ContactUpdatedFlags)) As ContactUpdatedFlags

        ' The service edits the wrapped common object, not this contact; its changes reach the
        ' contact only through the RefreshFromCommon call below.
        Dim contact = ToCommonObjectInner.WrapCommon(Me)
        Dim svc As Services.IDataConversionManager = Nothing
        GCF.GetService(svc)
        Dim updatedFlags = svc.SetContactAccount(contact, accountId, forceUpdateFlags, verifyOverwrite)
        ' A result with no value means the service made no update: the refresh is skipped and the
        ' method returns 0, which is no flags.
        If updatedFlags.HasValue Then
            RefreshFromCommon(contact.CommonObject)
        End If
        ' Assigned after the refresh because RefreshFromCommon also sets AccountId from the common
        ' object; this line makes accountId the final value in both branches.
        Me.AccountId = accountId

        Return updatedFlags.GetValueOrDefault(0)

    End Function

    ''' <summary>
    ''' True when either a lead or a lead source is attached to the contact.
    ''' </summary>
    Private ReadOnly Property HasLeadInfo() As Boolean
        Get
            Return LeadID <> Guid.Empty OrElse LeadSourceID <> Guid.Empty
        End Get
    End Property

    ''' <summary>
    ''' Describes the Outlook sync flag as a schema extended field. It is always enabled, has sort
    ''' order 0, no data format and no drop-down values, reports StrongType's name as its data type
    ''' and is found under its own Name as its only alias.
    ''' </summary>
    Public NotInheritable Class SchemaExtendedDescriptorInfo
        Implements WellaBex.CommonData.IExtendedDescriptorInfo
        Public ReadOnly Property Enabled() As Boolean Implements CommonData.IExtendedDescriptorInfo.Enabled
            Get
                Return True
            End Get
        End Property
        Public ReadOnly Property SortOrder() As Integer Implements CommonData.IExtendedDescriptorInfo.SortOrder
            Get
                Return 0
            End Get
        End Property
        Public Property FieldId() As System.Guid Implements CommonData.ICustomFieldRef.FieldId
        Public ReadOnly Property DataFormat() As String Implements CommonData.IExtendedDescriptorInfo.DataFormat
            Get
                Return String.Empty
            End Get
        End Property
        Public ReadOnly Property DataType() As String Implements CommonData.IExtendedDescriptorInfo.DataType
            Get
                Return Me.StrongType.ToString()
            End Get
        End Property
        Public Property Name() As String Implements CommonData.IDescriptorInfo.Name
        Public Function DropDownValues() As System.String() Implements CommonData.IExtendedDescriptorInfo.DropDownValues
            Return Nothing
        End Function
        ''' <summary>
        ''' An iterator that yields one item, so Name is the only alias by which this field is
        ''' matched.
        ''' </summary>
        Public ReadOnly Iterator Property FieldAliases() As IEnumerable(Of String) Implements CommonData.IExtendedDescriptorInfo.FieldAliases
            Get
                Yield Me.Name
            End Get
        End Property
        Public Property StrongType As DAL.DatabaseFieldTypes Implements CommonData.IExtendedDescriptorInfo.StrongType

    End Class

    ''' <summary>
    ''' The one descriptor instance for the sync flag; GetSchemaExtendedFields yields it in native
    ''' mode and SyncToOutputDal is built from it.
    ''' </summary>
    Public Shared ReadOnly SyncToOutlookFieldInfo As New SchemaExtendedDescriptorInfo() With {.Name = "SyncToOutlook", _
        .StrongType = DAL.DatabaseFieldTypes.Bit, _
        .FieldId = SystemFields.PROPID_CONTACT_MAILSYSTEMSYNC}


    ''' <summary>
    ''' Must stay declared after SyncToOutlookFieldInfo, because shared field initialisers run in
    ''' declaration order and this one reads that field. Its Name, prefixed with Ext_, is the key
    ''' SyncToOutlookInner uses to read and write the flag.
    ''' </summary>
    Public Shared ReadOnly SyncToOutputDal As DAL.DatabaseFieldInfo = UserFieldsHelper.CreateDatabaseFieldInfo(SyncToOutlookFieldInfo)

    ''' <summary>
    ''' Adds the sync flag to the schema only in native custom-field mode; otherwise nothing is
    ''' yielded, matching SyncToOutlookInner, which then defers to the base property.
    ''' </summary>
    Protected Overrides Iterator Function GetSchemaExtendedFields(ByVal isNativeMode As Boolean) As System.Collections.Generic.IEnumerable(Of WellaBex.CommonData.IExtendedDescriptorInfo)
        If isNativeMode Then
            Yield SyncToOutlookFieldInfo
        End If
    End Function


    ''' <summary>
    ''' In native custom-field mode the flag is kept as an extended field holding 1 or 0 instead of
    ''' in the base property; outside that mode both accessors defer to MyBase.
    ''' </summary>
    Protected Overrides Property SyncToOutlookInner() As Boolean
        Get
            If Not ConnectionManager.CustomFieldsNative Then Return MyBase.SyncToOutlookInner
            Dim val = GetExtendedFieldValue("Ext_" & SyncToOutputDal.Name)
            ' Any numeric non-zero value reads as True; Nothing, non-numeric text and 0 read as
            ' False. For example a stored 1 or the text "1" gives True, while "abc" or 0 gives
            ' False.
            Return val IsNot Nothing AndAlso IsNumeric(val) AndAlso CDec(val) <> 0
        End Get
        Set(ByVal value As Boolean)
            If Not ConnectionManager.CustomFieldsNative Then MyBase.SyncToOutlookInner = value : Return
            ' Reads the current value through the getter so that assigning the value already
            ' stored neither rewrites the extended field nor marks the contact dirty.
            Dim currValue = SyncToOutlookInner
            If currValue <> value Then
                ' Stored as the integer 1 or 0, which the getter's numeric test reads back as True
                ' or False.
                SetExtendedFieldValue("Ext_" & SyncToOutputDal.Name, IIf(value, 1, 0))
                SetDirty()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Whether the contact is synchronized with Outlook (read and written through SyncToOutlookInner).
    ''' </summary>
    Public Property SyncToOutlookLocal() As Boolean
        Get
            Return SyncToOutlookInner
        End Get
        Set(ByVal value As Boolean)
            SyncToOutlookInner = value
        End Set
    End Property

    Private ReadOnly Property HasFullInfo As Boolean Implements IContactData.HasFullInfo
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Copies the lead id, and takes the lead's source only when that source is non-empty and
    ''' either this contact has no source yet or the lead id is non-empty. Example: with an empty
    ''' lead id and an existing source, the source stays; with a real lead id and a non-empty lead
    ''' source, the source is replaced. Passing Nothing clears only the lead id and keeps the
    ''' source.
    ''' </summary>
    Public Sub SetLead(ByVal lead As ILeadRefObject) Implements ILeadRefObject.SetLead
        If lead Is Nothing Then
            _info.LeadID = Guid.Empty
        Else
            _info.LeadID = lead.LeadID
            If Me.LeadSourceID = Guid.Empty OrElse lead.LeadID <> Guid.Empty Then
                If (lead.LeadSourceID <> Guid.Empty) Then
                    Me.LeadSourceID = lead.LeadSourceID
                End If
            End If
        End If
        ' Raised on every call, even when the id did not change; LeadSourceID raises its own
        ' notifications when it changes.
        MyBase.PropertyHasChanged("LeadID")
    End Sub

    ''' <summary>
    ''' Runs before a save: after the base step it makes sure a lead id is set, then gives the
    ''' contact one update stamp and, for a deep save, passes the same stamp to every loaded detail
    ''' value, product row and type row, so all of them carry one stamp.
    ''' </summary>
    Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
        MyBase.DoSolidifyUpdate(deep)
        GlobalCache.Instance.EnsureLeadID(Me)
        Dim updateStamp As New WellaBex.UpdateScope
        Me._detailStamp = updateStamp.Stamp

        If deep Then
            ' Loads products and types synchronously first so the loops below see complete
            ' collections; DetailDatas is created or fetched on first access through
            ' GetDetailDatas.
            Me.EnsureLoadInSync()
            For Each details In Me.DetailDatas
                If details IsNot Nothing Then
                    details.SetUpdated(updateStamp)
                End If
            Next
            ' DataIfInitialized is Nothing when a loader has never run, and such collections are
            ' skipped rather than loaded.
            If Me._contactProducts.DataIfInitialized IsNot Nothing Then
                For Each ct In Me._contactProducts.DataIfInitialized
                    ct.SetUpdated(updateStamp)
                Next
            End If
            If Me._contactTypes.DataIfInitialized IsNot Nothing Then
                For Each ct In Me._contactTypes.DataIfInitialized
                    ct.SetUpdated(updateStamp)
                Next
            End If
        End If
    End Sub

    Public ReadOnly Property LeadSourceName() As String
        Get
            ' Resolved through the global cache from this contact's lead source on every read, so
            ' it follows LeadSourceID without being stored.
            Return GlobalCache.Instance.GetLeadSourceName(Me)
        End Get
    End Property

    ''' <summary>
    ''' Great-circle distance in kilometres between two points given in degrees, by the haversine
    ''' formula with an Earth radius that depends on lat1. Worked example: lat1 = 0, lat2 = 1, same
    ''' longitude: dLat is about 0.017453 rad, a about 7.615e-5 and c about 0.017453; at latitude 0
    ''' the radius reduces to WGS84_a, 6378135 m, so the distance is about 111319 m and the result
    ''' about 111.3 km.
    ''' </summary>
    Public Shared Function GetDistanceBetweenPoints(ByVal lat1 As Double, _
       ByVal long1 As Double, _
       ByVal lat2 As Double, _
       ByVal long2 As Double) As Double

        Dim distance As Double = 0
        Dim dLong As Double
        Dim dLat As Double
        Dim a As Double
        Dim c As Double
        Dim R2 As Double
        Dim dist1 As Double
        Dim dist2 As Double

        'Find the deltas
        dLat = (lat2 - lat1) / 180 * Math.PI
        ' Degrees become radians by dividing by 180 and multiplying by pi, the same conversion
        ' used for every cosine and sine below.
        dLong = (long2 - long1) / 180 * Math.PI

        'Find the Great Circle distance
        a = Math.Abs(Math.Pow(Math.Sin(dLat / 2), 2) + Math.Cos(lat2 / 180 * Math.PI) * Math.Cos(lat1 / 180 * Math.PI) * Math.Pow(Math.Sin(dLong / 2), 2))
        ' The atan2 of sqrt(a) and sqrt(1 - a) is half the central angle, so c is the central
        ' angle in radians, from 0 for identical points to pi for opposite ones.
        c = 2 * Math.Atan2(Math.Sqrt(a), Math.Sqrt(1 - a))

        'WGS-84 ellipsoid parameters
        Dim WGS84_a As Double = 6378135
        ' Both semi-axes are in metres, which is why the result is divided by 1000 at the end.
        Dim WGS84_b As Double = 6356750

        'Radius of earth at sea level in this latitude
        dist1 = (Math.Pow(Math.Pow(WGS84_a, 2) * Math.Cos(lat1 / 180 * Math.PI), 2) + Math.Pow(Math.Pow(WGS84_b, 2) * Math.Sin(lat1 / 180 * Math.PI), 2))
        dist2 = (Math.Pow(WGS84_a * Math.Cos(lat1 / 180 * Math.PI), 2) + Math.Pow(WGS84_b * Math.Sin(lat1 / 180 * Math.PI), 2))
        ' R2 is the geocentric radius at latitude lat1, the square root of ((a²·cos φ)² + (b²·sin
        ' φ)²) over ((a·cos φ)² + (b·sin φ)²). At the equator it equals WGS84_a and at a pole
        ' WGS84_b; lat2 plays no part in it.
        R2 = Math.Sqrt(dist1 / dist2)

        ' Arc length in metres: radius times central angle.
        distance = R2 * c

        'Return the distance in kilometers
        Return distance / 1000

    End Function

    ''' <summary>
    ''' Collects map markers for the optional lead points and for each contact with a default
    ''' address, then hands geocoding, filtering and upload to ExecuteShowOnMap through the
    ''' asynchronous control flow. It returns before that work is done and always returns False;
    ''' errors while collecting are shown to the user instead of thrown.
    ''' </summary>
    Public Shared Function ShowOnMap(ByVal leadPoints() As MapMarker, ByVal source As IEnumerable(Of Contact), ByVal maxDistanceKm As Double, ByVal maxSourceItems As Integer) As Boolean
        Try
            Dim ld As New Dictionary(Of Guid, MapMarker)()
            Dim ll As New List(Of MapMarker)
            Dim toGeocode As New List(Of GeocodingRequest)
            Dim startAddress As String = Nothing
            ' Each lead point is also queued for geocoding with no ObjectID, ahead of every
            ' contact request; UpdateGeocodingResults relies on request index i matching lead
            ' point index i.
            If leadPoints IsNot Nothing Then
                ll.AddRange(leadPoints)
                For Each leadPoint In leadPoints
                    toGeocode.Add(New GeocodingRequest With {.Address = leadPoint.address})
                Next
                ' A directions link is added to each contact marker only when there is exactly one
                ' lead point to start from.
                If leadPoints.Length = 1 Then
                    startAddress = leadPoints(0).address
                End If
            End If
            For Each contact In source
                Dim address As ContactAddress = contact.DefaultAddress
                ' A contact whose default address has no value gets no marker and is never
                ' geocoded.
                If address.HasValue Then
                    Dim marker As MapMarker
                    ' Runs of whitespace, line breaks included, collapse to single spaces, so the
                    ' text serves both as the marker address and as the key for the coordinate
                    ' cache. Example: "12 Main St" followed by a line break and "Springfield"
                    ' becomes "12 Main St Springfield".
                    Dim addressString As String = Regex.Replace(address.ToGeocodingString, "\s+", " ")
                    ' HTML-encoded because the marker name is shown as markup on the map, where
                    ' the directions link below is appended as an anchor.
                    Dim name = HttpUtility.HtmlEncode(contact.ContactName.ToString)
                    marker = New MapMarker() With {.name = name, .address = addressString}

                    ' Both the start and the target address are URL-encoded into the query of the
                    ' directions link.
                    If Not String.IsNullOrEmpty(startAddress) Then
                        marker.name &= String.Format("<br><a target=_blank href=http://maps.google.com/maps?saddr={0}&daddr={1}>Get Directions</a>", _
                            HttpUtility.UrlEncode(startAddress), HttpUtility.UrlEncode(addressString))
                    End If
                    ll.Add(marker)
                    ' Keyed by contact id so a geocoding result, which carries that id as its
                    ' ObjectId, can be matched back to its marker. A contact that appears twice in
                    ' source keeps only its last marker here, though both stay in the marker list.
                    ld(contact.ContactId) = marker

                    ' When the local coordinate cache is supported, a cached coordinate is used
                    ' directly and only misses are queued for the remote geocoder. When it is not
                    ' supported, contact markers get no location and are never queued.
                    If TGeoCoder.Supported Then
                        Dim coord = TGeoCoder.CheckCoordinate(marker.address)
                        If coord.Found Then
                            marker.location = {coord.X, coord.Y}
                        Else
                            ' The request sends the structured address parts rather than the
                            ' collapsed string, and carries the contact id so the result can be
                            ' written to the cache and to the right marker.
                            Dim newItem As New GeocodingRequest With {.Address = (address.Address1 & " " & address.Address2).Trim, _
                             .City = address.City, _
                             .StateAbbrv = address.State, _
                             .Zip = address.Zip, _
                             .ObjectID = contact.ContactId}
                            toGeocode.Add(newItem)
                        End If
                    End If
                End If
            Next


            ' Counts lead points plus contacts still needing geocoding, not every marker; the
            ' number only labels the background task.
            Dim resultingCount As Integer = 0
            If toGeocode IsNot Nothing Then resultingCount += toGeocode.Count

            ' Runs ExecuteShowOnMap asynchronously with all collected state packed into one
            ' argument value. The label uses thousands separators, so 1234 requests read "Show
            ' 1,234 markers on map".
            GCF.ControlFlow.ExecuteAsync(Of ExecuteShowOnMapArguments)( _
            AddressOf ExecuteShowOnMap, _
            New ExecuteShowOnMapArguments With {.ld = ld, _
               .leadPoints = leadPoints, _
               .ll = ll, _
               .maxDistanceKm = maxDistanceKm, _
               .maxSourceItems = maxSourceItems, _
             .ToGeocode = toGeocode.ToArray()}, String.Format("Show {0:#,##0} markers on map", resultingCount))
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Carries the state ShowOnMap collects into ExecuteShowOnMap: the geocoding requests, the lead
    ''' points, the contact markers keyed by contact id in ld, the full marker list in ll, and the
    ''' distance and count limits, where zero or less turns a limit off.
    ''' </summary>
    <Serializable()>
    Public Structure ExecuteShowOnMapArguments
        Public Property ToGeocode As GeocodingRequest()
        Public Property leadPoints As MapMarker()
        Public Property ld As Dictionary(Of Guid, MapMarker)
        Public Property ll As List(Of MapMarker)
        Public Property maxDistanceKm As Double
        Public Property maxSourceItems As Integer
    End Structure

    ''' <summary>
    ''' Sends all pending requests to the client data service in one call and writes each successful
    ''' coordinate onto its marker, returning the first lead point that got a location, or Nothing.
    ''' Results are paired with requests by index, so they must come back in request order and no
    ''' longer than the request array.
    ''' </summary>
    Private Shared Function UpdateGeocodingResults(ByVal arg As ExecuteShowOnMapArguments) As MapMarker
        Dim toGeocode = arg.ToGeocode
        Dim ld = arg.ld
        Dim leadOpMarker As MapMarker = Nothing
        If toGeocode.Count > 0 Then
            Dim leadPoints As MapMarker() = arg.leadPoints
            ' The service manager and the connection lock are both released when their blocks end,
            ' including when the service call or a cache write throws.
            Using manager As New ServiceManager(Of IClientDataService)(Nothing, ServiceManagerInitParameters.Create(True))
                Dim geocodingResults = manager.Manager.GetGeocodingInfo(toGeocode)
                ' Keeps one database connection open across the whole loop of coordinate cache
                ' writes.
                Using DatabaseHelper.Instance.LockOpenConnection
                    For i As Integer = 0 To geocodingResults.Length - 1
                        Dim result = geocodingResults(i)
                        Dim request = toGeocode(i)
                        If result.Success Then
                            ' Only contact requests carry an ObjectID, so lead point coordinates
                            ' are never written to the cache.
                            If TGeoCoder.Supported AndAlso toGeocode(i).ObjectID <> Guid.Empty Then
                                TGeoCoder.UpdateCoordinate(toGeocode(i).ObjectID, request.Address, result.Latitude, result.Longitude)

                            End If
                            ' An empty ObjectId marks a lead point request, and index i equals its
                            ' lead point index because ShowOnMap queued lead points first.
                            ' Example: two lead points and three contacts give requests 0 and 1
                            ' for the lead points and 2 to 4 for the contacts.
                            If result.ObjectId = Guid.Empty Then
                                If leadPoints IsNot Nothing AndAlso leadPoints.Length > i Then
                                    leadPoints(i).location = {result.Latitude, result.Longitude}
                                    ' The first lead point to receive a location becomes the
                                    ' origin for distance filtering; later ones are placed on the
                                    ' map but not used as origin.
                                    If leadOpMarker Is Nothing Then
                                        leadOpMarker = leadPoints(i)
                                    End If
                                End If
                            ElseIf ld.ContainsKey(result.ObjectId) Then
                                ld(result.ObjectId).location = {result.Latitude, result.Longitude}
                            End If
                        Else
                            ' Each non-empty error message is shown to the user together with the
                            ' request's address; the failed marker simply keeps no location.
                            If result.ErrorMessages IsNot Nothing Then
                                For Each msg In result.ErrorMessages
                                    If Not String.IsNullOrEmpty(msg) Then
                                        GCF.LogService.Notify(New NotifyUserException(msg), request.Address)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End Using
            End Using
        End If
        Return leadOpMarker
    End Function

    ''' <summary>
    ''' Background step: geocodes pending addresses, then, given an origin and a positive distance,
    ''' keeps only contact markers within maxDistanceKm of it and at most maxSourceItems of the
    ''' nearest. The remaining markers are serialised to JSON, posted to the map service, and the
    ''' returned map is opened in the shell. Any failure along the way ends in one user
    ''' notification.
    ''' </summary>
    Private Shared Sub ExecuteShowOnMap(ByVal arg As ExecuteShowOnMapArguments)
        Dim ld = arg.ld
        Dim ll = arg.ll
        Dim maxDistanceKm = arg.maxDistanceKm
        Dim maxSourceItems = arg.maxSourceItems
        Try


            Dim leadOpMarker As MapMarker
            Try
                leadOpMarker = UpdateGeocodingResults(arg)
            Catch ex As Exception
                ' Wraps any geocoding failure with the number of addresses attempted, for example
                ' "Unable to get geocoding info for 5 address(es)", and the outer handler reports
                ' it.
                Throw New NotifyUserException(String.Format("Unable to get geocoding info for {0} address(es)", arg.ToGeocode.Length), ex)
            End Try


            ' Filtering needs both a located lead point and a positive distance; without either,
            ' every marker is kept, including ones without a location.
            If leadOpMarker IsNot Nothing AndAlso maxDistanceKm > 0 Then
                'sort by distance and select first maxItems objects 
                Dim distanceToLeadOpportunity As New Dictionary(Of MapMarker, Double)
                Dim leadLat As Double = leadOpMarker.location(0)
                Dim leadLong As Double = leadOpMarker.location(1)
                ' Only contact markers are ranked; lead point markers in the list are never
                ' removed. Contacts whose address could not be located are dropped at this point,
                ' since they have no distance.
                For Each item In ld.Values
                    If item.location IsNot Nothing Then
                        distanceToLeadOpportunity.Add(item, GetDistanceBetweenPoints(leadLat, leadLong, item.location(0), item.location(1)))
                    Else
                        ll.Remove(item)
                    End If
                Next
                ' Markers farther than maxDistanceKm leave both the distance table and the list,
                ' so the count limit below only ranks markers in range. Example: with a 50 km
                ' limit a marker 62.4 km away is dropped while one 49.9 km away stays.
                If maxDistanceKm > 0 Then
                    For Each item In distanceToLeadOpportunity.ToArray
                        If item.Value > maxDistanceKm Then
                            distanceToLeadOpportunity.Remove(item.Key)
                            ll.Remove(item.Key)
                        End If
                    Next
                End If

                ' Keeps the maxSourceItems nearest markers and removes the rest from the list.
                ' Example: distances of 5, 20 and 12 km with a limit of 2 keep the 5 and 12 km
                ' markers and remove the 20 km one.
                If maxSourceItems > 0 AndAlso distanceToLeadOpportunity.Count > maxSourceItems Then
                    Dim nearestItems = (From p In distanceToLeadOpportunity Order By p.Value Select p.Key Take maxSourceItems).ToArray()

                    Dim toRemove = distanceToLeadOpportunity.Keys.Except(nearestItems)
                    For Each it In toRemove
                        ll.Remove(it)
                    Next
                End If
            End If

            ' With no marker left, nothing is uploaded and no map is opened.
            If ll.Count > 0 Then
                ' With ten markers or fewer, every location, geocoded ones included, is cleared
                ' before upload, so only names and addresses are sent for them; larger sets keep
                ' the coordinates they have.
                If ll.Count <= 10 Then
                    'try to determine lat long that satisfy all markers
                    For Each info In ll
                        info.location = Nothing
                    Next
                End If

                'upload to google maps server
                Dim ser As New DataContractJsonSerializer(GetType(MapMarker()))
                ' The payload is a script assignment: the prefix, then the JSON array written by
                ' the serializer, then a semicolon, for example var markers=[...];.
                Dim json = "var markers="


                Using st As New MemoryStream
                    ser.WriteObject(st, ll.ToArray())
                    ' Rewound before reading; otherwise ReadToEnd would start at the end of the
                    ' written data and return an empty string.
                    st.Position = 0
                    Using sr As New StreamReader(st)

                        json &= sr.ReadToEnd() & ";"


                    End Using
                End Using
                Dim request = WebRequest.Create("http://download.mapupload.example/maps/upload.ashx")
                request.Method = "POST"
                ' ContentLength has to be the UTF-8 byte count, not the character count, because
                ' marker names and addresses may hold non-ASCII text.
                Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(json)
                request.ContentLength = byteArray.Length
                Using dataStream = request.GetRequestStream
                    dataStream.Write(byteArray, 0, byteArray.Length)
                End Using
                Dim fileName As String
                Using response As WebResponse = request.GetResponse()
                    Using dataStream1 As Stream = response.GetResponseStream()
                        Using reader As New StreamReader(dataStream1)
                            fileName = reader.ReadToEnd()
                        End Using
                    End Using
                End Using
                ' The service answers with "OK:" followed by the value used in the map link, and
                ' that prefix is removed; any other reply text is thrown as the error message and
                ' reported by the outer handler.
                If fileName.StartsWith("OK:") Then
                    fileName = fileName.Remove(0, 3)
                Else
                    Throw New Exception(fileName)
                End If

                ' The map is opened through the registered shell service, outside this process.
                GCF.ServiceMap.GetService(Of IShellExecute)().Launch("http://download.mapupload.example/maps/getmap.ashx?markers=" & fileName)
            End If
        Catch ex As Exception
                GCF.LogService.Notify(ex, "Show on Map failed")
        End Try
    End Sub


    ''' <summary>
    ''' Reports Coords as a child editable object only when coordinates are supported; reading
    ''' Coords here may create or fetch the collection.
    ''' </summary>
    Protected Overrides Function EnumChildEditableObjects() As IEnumerable(Of System.ComponentModel.IEditableObject)
        Dim result As New List(Of System.ComponentModel.IEditableObject)
        If GlobalCache.Instance.CoordsSupported Then
            result.Add(Me.Coords)
        End If

        Return result
    End Function


    Protected Overrides Function CoreConvert() As Contact
        Return Me
    End Function

    ''' <summary>
    ''' Refuses deletion while the contact still has opportunities, quotations, sales, tasks or
    ''' activities, checking in that order and loading each collection synchronously first. With
    ''' OkIfLoading, any loader still busy returns LoadingOk before anything is loaded.
    ''' </summary>
    Public Overrides Function CanBeDeletedNow(ByVal mode As CheckObjectStateMode) As ManageDataFailureReason
        If mode = CheckObjectStateMode.OkIfLoading Then
            If _opportunities.IsLoading OrElse _quotations.IsLoading OrElse _quotations.IsLoading OrElse _sales.IsLoading OrElse _tasks.IsLoading OrElse _activities.IsLoading Then
                Return ManageDataFailureReason.LoadingOk
            End If
        End If
        Me._opportunities.EnsureLoadInSync()
        If Me.Opportunities IsNot Nothing AndAlso Me.Opportunities.Any() Then
            Return New ManageDataFailureReason("Delete all opportunities first")
        End If
        Me._quotations.EnsureLoadInSync()
        If Me.Quotations IsNot Nothing AndAlso Me.Quotations.Any Then
            Return New ManageDataFailureReason("Delete all quotations first")
        End If
        Me._sales.EnsureLoadInSync()
        If Me.Sales IsNot Nothing AndAlso Me.Sales.Any Then
            Return New ManageDataFailureReason("Delete all sales first")
        End If

        Me._tasks.EnsureLoadInSync()
        Me._activities.EnsureLoadInSync()
        ' AndAlso binds tighter than OrElse, so this reads as (tasks present and non-empty) or
        ' (activities present and non-empty).
        If Me.Tasks IsNot Nothing AndAlso Me.Tasks.Any OrElse Me.Activities IsNot Nothing AndAlso Me.Activities.Any Then
            Return New ManageDataFailureReason("Delete all tasks and activities first")
        End If
        Return ManageDataFailureReason.Success
    End Function

    ''' <summary>
    ''' Packs the core record, account name, detail values, type and product ids, the coordinates
    ''' that have a value (only when coordinates are supported) and the Outlook sync flag into one
    ''' snapshot. Reading DetailDatas here creates or fetches detail values if they are missing.
    ''' </summary>
    Public Function GetSerializedInfo() As ContactFullInfo Implements ISerializedTo(Of ContactFullInfo).GetSerializedInfo
        Dim result As New ContactFullInfo With {.CoreInfo = Me._info, .AccName = Me.AccountName, _
                .DetailDatas = Me.DetailDatas, _
                      .Types = Me.ContactTypes1.Select(Function(x) x.ContactTypeId).ToArray(), .Products = Me.ContactTypes2.Select(Function(x) x.ContactProductId).ToArray()}
        If GlobalCache.Instance.CoordsSupported Then
            result.Coords = Me.Coords.Where(Function(x) x.HasValue).Select(Function(x) New ContactCoordInfo(x)).ToArray()
        End If
        result.SyncWithOutlook = Me.SyncToOutlookLocal

        Return result

    End Function

    Protected Overrides Sub DataPortal_OnDataPortalInvoke(ByVal e As Csla.DataPortalEventArgs)
        MyBase.DataPortal_OnDataPortalInvoke(e)
    End Sub

    ''' <summary>
    ''' Loads missing types, products and details for many contacts in batches rather than per
    ''' contact; the final DispatchLoadBatch flushes the last partial batch, without which those
    ''' contacts would stay unloaded.
    ''' </summary>
    Public Shared Sub EnsureLoadInSync(ByVal contacts As IEnumerable(Of Contact))
        Dim loader As New ContactBatchLoader
        For Each contact In contacts
            loader.Process(contact)
        Next
        loader.DispatchLoadBatch()
    End Sub

    ''' <summary>
    ''' Loads this contact's products and types synchronously; detail values are not touched here.
    ''' </summary>
    Public Sub EnsureLoadInSync()
        Me._contactProducts.EnsureLoadInSync()
        Me._contactTypes.EnsureLoadInSync()
    End Sub

    ''' <summary>
    ''' Installs data fetched by the batch loader; a Nothing argument leaves that part as it was, so
    ''' a contact that lacked only details keeps its loaded types and products.
    ''' </summary>
    Public Sub EnsureLoadInSync(ByVal t1 As ContactContactTypes, ByVal t2 As ContactContactProducts, ByVal details As ContactDetailDatas)
        If details IsNot Nothing Then
            Me._detailDatas = details
        End If
        If t1 IsNot Nothing Then
            Me._contactTypes.Data = t1
        End If
        If t2 IsNot Nothing Then
            Me._contactProducts.Data = t2
        End If
    End Sub

    ''' <summary>
    ''' Queues contacts that lack types, products or details, keyed by contact id, and, once the
    ''' batch grows past max_batch_count, fetches each part for all queued contacts in one call per
    ''' part. hashKeys holds every queued contact whichever part it lacks.
    ''' </summary>
    Private Class ContactBatchLoader
        Private ReadOnly toLoadType1 As New Dictionary(Of Guid, Contact)
        Private ReadOnly toLoadType2 As New Dictionary(Of Guid, Contact)
        Private ReadOnly toLoadTypeDetails As New Dictionary(Of Guid, Contact)
        Private ReadOnly hashKeys As New Dictionary(Of Guid, Contact)

        Private Sub Clear()
            toLoadType1.Clear()
            toLoadType2.Clear()
            toLoadTypeDetails.Clear()
            hashKeys.Clear()
        End Sub

        ''' <summary>
        ''' A contact is queued once for each part it lacks. Dictionary.Add throws on a contact id
        ''' already queued in the current batch, so each contact may be passed only once between
        ''' dispatches; a contact lacking nothing is not queued at all.
        ''' </summary>
        Public Sub Process(ByVal c As Contact)
            Dim added As Boolean = False
            If Not c.HasDetailDatas Then
                toLoadTypeDetails.Add(c.ContactId, c)
                added = True
            End If
            If Not c.ContactTypes1Loader.Initialized Then
                toLoadType1.Add(c.ContactId, c)
                added = True
            End If
            If Not c.ContactTypes2Loader.Initialized Then
                toLoadType2.Add(c.ContactId, c)
                added = True
            End If
            If added Then
                hashKeys.Add(c.ContactId, c)
                ' Dispatches as soon as the count exceeds the limit: with a limit of N, queueing
                ' contact N + 1 loads all N + 1 and empties the batch.
                If hashKeys.Count > max_batch_count Then
                    DispatchLoadBatch()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Calls the batch fetcher once with all ids and pairs results with ids by position, so the
        ''' fetcher must return an array in input order with at least as many items. A Nothing
        ''' result yields an empty dictionary, leaving every contact's part untouched.
        ''' </summary>
        Private Shared Function ToDict(Of T)(ByVal ids As IEnumerable(Of Guid), ByVal converter As Converter(Of Guid(), T())) As Dictionary(Of Guid, T)
            Dim result As New Dictionary(Of Guid, T)
            Dim arr As Guid() = ids.ToArray
            Dim list As T() = converter.Invoke(arr)

            If list IsNot Nothing Then
                For i As Integer = 0 To arr.Length - 1
                    result.Add(arr(i), list(i))
                Next
            End If
            Return result
        End Function

        ''' <summary>
        ''' Fetches each part only for the ids that lacked it, then gives every queued contact
        ''' whatever was found; an id missing from a dictionary passes Nothing and leaves that part
        ''' unchanged. Clear resets the batch so the same loader can keep collecting.
        ''' </summary>
        Public Sub DispatchLoadBatch()
            If hashKeys.Any Then
                Dim typesDic1 As Dictionary(Of Guid, ContactContactTypes) = ToDict(Of ContactContactTypes)(toLoadType1.Keys, AddressOf Contact.FetchContactTypes)
                Dim typesDic2 As Dictionary(Of Guid, ContactContactProducts) = ToDict(Of ContactContactProducts)(toLoadType2.Keys, AddressOf Contact.FetchContactProducts)
                Dim detailsDic As Dictionary(Of Guid, ContactDetailDatas) = ToDict(Of ContactDetailDatas)(toLoadTypeDetails.Keys, AddressOf Contact.FetchDetailDatas)

                For Each kvp In hashKeys
                    Dim types1 As ContactContactTypes = Nothing
                    Dim types2 As ContactContactProducts = Nothing
                    Dim details As ContactDetailDatas = Nothing

                    Dim contactID As Guid = kvp.Key
                    If typesDic1.ContainsKey(contactID) Then
                        types1 = typesDic1(contactID)
                    End If
                    If typesDic2.ContainsKey(contactID) Then
                        types2 = typesDic2(contactID)
                    End If
                    If detailsDic.ContainsKey(contactID) Then
                        details = detailsDic(contactID)
                    End If
                    kvp.Value.EnsureLoadInSync(types1, types2, details)
                Next
                Clear()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Matches text against first and last name, title, address lines, city, state, zip, phone,
    ''' extension, fax, mobile, email and salutation.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        Return Me.ContainsText(text, New String() {FirstName, LastName, _title, _address1, _address2, _city, _state, _zipCode, _phone, _phoneExt, _fax, _mobile, _email, Salutation})
    End Function

    ''' <summary>
    ''' Private accessors like this one read and write straight through to _info with no
    ''' notification; the public property of the same name is the one that raises the change.
    ''' </summary>
    Private Property _middleName() As String
        Get
            Return _info.ContactName.MiddleName
        End Get
        Set(ByVal value As String)
            _info.ContactName.MiddleName = value
        End Set
    End Property

    ''' <summary>
    ''' Interface members like this one expose the name parts under IContactNameData's names and
    ''' only forward to the public properties.
    ''' </summary>
    Private ReadOnly Property NameDataMiddleName() As String Implements IContactNameData.MiddleName
        Get
            Return MiddleName
        End Get
    End Property

    Public Property MiddleName() As String
        Get
            Return _middleName
        End Get
        Set(ByVal value As String)
            Me.SetProperty(_middleName, value, "MiddleName")
        End Set
    End Property

    Private Property _suffixName() As String
        Get
            Return _info.SuffixName
        End Get
        Set(ByVal value As String)
            _info.SuffixName = value
        End Set
    End Property

    Private ReadOnly Property NameDataSuffix() As String Implements IContactNameData.Suffix
        Get
            Return SuffixName
        End Get
    End Property

    Public Property SuffixName() As String
        Get
            Return _suffixName
        End Get
        Set(ByVal value As String)
            Me.SetProperty(_suffixName, value, "SuffixName")
        End Set
    End Property

    Private Property _LeadSourceID() As Guid
        Get
            Return _info.LeadSourceID
        End Get
        Set(ByVal value As Guid)
            _info.LeadSourceID = value
        End Set
    End Property

    ''' <summary>
    ''' Also announces LeadSourceName, because that name is derived from this id.
    ''' </summary>
    Public Property LeadSourceID() As Guid Implements IHasLeadSource.LeadSourceID
        Get
            Return _LeadSourceID
        End Get
        Set(ByVal value As Guid)
            If Not _LeadSourceID.Equals(value) Then
                _LeadSourceID = value
                MyBase.PropertyHasChanged("LeadSourceID")
                MyBase.PropertyHasChanged("LeadSourceName")
            End If
        End Set
    End Property

    Private Property _LeadSourceOther() As String
        Get
            Return _info.LeadSourceOther
        End Get
        Set(ByVal value As String)
            _info.LeadSourceOther = value
        End Set
    End Property

    Public Property LeadSourceOther() As String
        Get
            Return _LeadSourceOther
        End Get
        Set(ByVal value As String)
            Me.SetProperty(_LeadSourceOther, value, "LeadSourceOther")
        End Set
    End Property

    Private Property _rowConventionID() As Integer
        Get
            Return _info.RowConventionID
        End Get
        Set(ByVal value As Integer)
            _info.RowConventionID = value
        End Set
    End Property

    Public Property RowConventionID() As Integer
        Get
            Return _rowConventionID
        End Get
        Set(ByVal value As Integer)
            If _rowConventionID <> value Then
                _rowConventionID = value
                MyBase.PropertyHasChanged("RowConventionID")
            End If
        End Set
    End Property

    Private Property _birthday() As Date
        Get
            Return _info.Birthday
        End Get
        Set(ByVal value As Date)
            _info.Birthday = value
        End Set
    End Property

    ''' <summary>
    ''' Dates BizUtils rejects are stored as ZeroDate before the comparison, so assigning an invalid
    ''' date when ZeroDate is already stored raises no change.
    ''' </summary>
    Public Property Birthday() As Date
        Get
            Return _birthday
        End Get
        Set(ByVal value As Date)
            If Not BizUtils.IsValidCrmDate(value) Then
                value = BizUtils.ZeroDate
            End If
            If _birthday <> value Then
                _birthday = value
                MyBase.PropertyHasChanged("Birthday")
            End If
        End Set
    End Property

    Private Property _anniversary() As Date
        Get
            Return _info.Anniversary
        End Get
        Set(ByVal value As Date)
            _info.Anniversary = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as Birthday: an invalid date becomes ZeroDate before it is compared and stored.
    ''' </summary>
    Public Property Anniversary() As Date
        Get
            Return _anniversary
        End Get
        Set(ByVal value As Date)
            If Not BizUtils.IsValidCrmDate(value) Then
                value = BizUtils.ZeroDate
            End If
            If _anniversary <> value Then
                _anniversary = value
                MyBase.PropertyHasChanged("Anniversary")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lists only collections whose loaders have already run, so enumerating them never triggers a
    ''' load.
    ''' </summary>
    Protected Overrides Function EnumerateSubCollections() As IEnumerable(Of ICollection)
        Dim result As New List(Of ICollection)
        If _activities.Initialized Then
            result.Add(_activities.Data)
        End If
        If _tasks.Initialized Then
            result.Add(_tasks.Data)
        End If
        If _actionPlans.Initialized Then
            result.Add(_actionPlans.Data)
        End If
        If _opportunities.Initialized Then
            result.Add(_opportunities.Data)
        End If
        If _quotations.Initialized Then
            result.Add(_quotations.Data)
        End If
        If _sales.Initialized Then
            result.Add(_sales.Data)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Resets the six related-record loaders; notes, attachments, types, products and detail values
    ''' are not reset here.
    ''' </summary>
    Public Overrides Sub InvalidateSubCollections()
        _activities.Reset()
        _tasks.Reset()
        _actionPlans.Reset()
        _opportunities.Reset()
        _quotations.Reset()
        _sales.Reset()
    End Sub

    ''' <summary>
    ''' Built on first read: a new contact gets an empty collection and an existing one is fetched.
    ''' Duplicate rows of one coordinate type are then reduced to one, and every non-empty contact
    ''' field is reassigned so the rows reflect current values. When coordinates are unsupported an
    ''' empty collection is returned and never filled.
    ''' </summary>
    Public ReadOnly Property Coords() As Coords
        Get
            If _coords Is Nothing Then
                If GlobalCache.Instance.CoordsSupported Then
                    If IsNew Then
                        _coords = New Coords(Me, ObjectTypeID.ContactID)
                    Else
                        _coords = WellaBex.BusinessLayer.Coords.FetchByObject(Me, ObjectTypeID.ContactID)
                    End If
                    Dim address As ContactAddress
                    Dim byType As New Dictionary(Of Guid, Coord)
                    ' Iterates a copy because rows are removed inside the loop. Per type, the
                    ' first row is kept unless it is empty and a later row has a value. Example:
                    ' rows A (empty), B ("555") and C ("777") of one type leave only B.
                    For Each c As Coord In _coords.ToArray()
                        If byType.ContainsKey(c.CoordTypeID) Then
                            If String.IsNullOrEmpty(c.Coord) OrElse Not String.IsNullOrEmpty(byType(c.CoordTypeID).Coord) Then
                                _coords.Remove(c)
                            Else
                                _coords.Remove(byType(c.CoordTypeID))
                                byType(c.CoordTypeID) = c
                            End If
                        Else
                            byType.Add(c.CoordTypeID, c)
                        End If
                    Next
                    ' _coords is already assigned, so the setters below reach GetCoord without
                    ' re-entering this getter. The values are unchanged, so no change notification
                    ' fires; the setters only push each value into the coordinate rows.
                    address = DefaultAddress
                    If address.HasValue Then
                        DefaultAddress = address
                    End If
                    If Not String.IsNullOrEmpty(Phone) Then
                        Phone = Phone
                    End If
                    If Not String.IsNullOrEmpty(PhoneExt) Then
                        PhoneExt = PhoneExt
                    End If
                    If Not String.IsNullOrEmpty(Fax) Then
                        Fax = Fax
                    End If
                    If Not String.IsNullOrEmpty(Email) Then
                        Email = Email
                    End If
                    If Not String.IsNullOrEmpty(Mobile) Then
                        Mobile = Mobile
                    End If
                Else
                    _coords = New Coords(Me, ObjectTypeID.ContactID)
                End If
            End If
            Return _coords
        End Get
    End Property

    Public ReadOnly Property Relationships() As Relationships
        Get
            Return _relationships.Data
        End Get
    End Property

    Public Function RelationshipsHasData() As Boolean
        _relationships.EnsureLoadInSync()
        Return _relationships.Data.Any()
    End Function

    Public Function RelationshipsToAccountHasData() As Boolean
        _relationships.EnsureLoadInSync()
        Return _relationships.Data.FilterByContactsToAccount().Any()
    End Function

    Private Property _accountId() As Guid
        Get
            Return _info.AccountId
        End Get
        Set(ByVal value As Guid)
            _info.AccountId = value
        End Set
    End Property

    Private Property _address1() As String
        Get
            Return _info.Address1
        End Get
        Set(ByVal value As String)
            _info.Address1 = value
        End Set
    End Property

    Private Property _address2() As String
        Get
            Return _info.Address2
        End Get
        Set(ByVal value As String)
            _info.Address2 = value
        End Set
    End Property

    Private Property _city() As String
        Get
            Return _info.City
        End Get
        Set(ByVal value As String)
            _info.City = value
        End Set
    End Property

    Private Property _contactId() As Guid
        Get
            Return _info.ContactId
        End Get
        Set(ByVal value As Guid)
            _info.ContactId = value
        End Set
    End Property

    Private Property _contactName() As ContactName
        Get
            Return _info.ContactName
        End Get
        Set(ByVal value As ContactName)
            _info.ContactName = value
        End Set
    End Property

    Private Property _email() As String
        Get
            Return _info.Email
        End Get
        Set(ByVal value As String)
            _info.Email = value
        End Set
    End Property

    Private Property _fax() As String
        Get
            Return _info.Fax
        End Get
        Set(ByVal value As String)
            _info.Fax = value
        End Set
    End Property

    Private Property _mobile() As String
        Get
            Return _info.Mobile
        End Get
        Set(ByVal value As String)
            _info.Mobile = value
        End Set
    End Property

    Private Property _phone() As String
        Get
            Return _info.Phone
        End Get
        Set(ByVal value As String)
            _info.Phone = value
        End Set
    End Property

    Private Property _phoneExt() As String
        Get
            Return _info.PhoneExt
        End Get
        Set(ByVal value As String)
            _info.PhoneExt = value
        End Set
    End Property

    Private Property _state() As String
        Get
            Return _info.State
        End Get
        Set(ByVal value As String)
            _info.State = value
        End Set
    End Property

    Private Property _title() As String
        Get
            Return _info.Title
        End Get
        Set(ByVal value As String)
            _info.Title = value
        End Set
    End Property

    Private Property _zipCode() As String
        Get
            Return _info.ZipCode
        End Get
        Set(ByVal value As String)
            _info.ZipCode = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached account summary, dropping it when it belongs to another id than
    ''' AccountId, and otherwise looks it up in the global account list and then directly by id.
    ''' With an empty account id the result is Nothing.
    ''' </summary>
    Private Function EnsureAccount() As AccountInfo
        If _account IsNot Nothing AndAlso _account.AccountId <> _accountId Then
            _account = Nothing
        End If
        If _account Is Nothing AndAlso _accountId <> Guid.Empty Then
            _account = GlobalCache.Instance.GetAccountList().GetAccountInfoById(_accountId)
            If _account Is Nothing Then
                _account = AccountInfo.GetAccountInfo(_accountId)
            End If
        End If
        Return _account
    End Function

    Public ReadOnly Property ContactId() As Guid Implements CommonData.IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property

    ''' <summary>
    ''' The 32 passed to AdjustValue matches the limit CorrectImportedValues applies to first names
    ''' and the one DataPortal_Create uses for names taken from an email address.
    ''' </summary>
    Public Property FirstName() As String
        Get
            Return _contactName.FirstName
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 32)
            If _contactName.FirstName <> value Then
                _info.ContactName.FirstName = value
                MyBase.PropertyHasChanged("FirstName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting parses the whole string into name parts and assigns through ContactName, so every
    ''' name notification fires at once.
    ''' </summary>
    Public Property FullName() As String Implements IContactInfo.FullName
        Get
            Return _contactName.GetFullName()
        End Get
        Set(ByVal value As String)
            Me.ContactName = WellaBex.BusinessLayer.ContactName.ParseFullName(value)
        End Set
    End Property

    ''' <summary>
    ''' Any change announces every name-derived property, because all of them read from this one
    ''' value.
    ''' </summary>
    Public Property ContactName() As ContactName Implements IHasContactName.ContactName
        Get
            Return _contactName
        End Get
        Set(ByVal value As ContactName)
            If _contactName <> value Then
                _contactName = value
                MyBase.PropertyHasChanged("FirstName")
                MyBase.PropertyHasChanged("LastName")
                MyBase.PropertyHasChanged("ContactName")
                MyBase.PropertyHasChanged("MiddleName")
                MyBase.PropertyHasChanged("PrefixName")
                MyBase.PropertyHasChanged("SuffixName")
                MyBase.PropertyHasChanged("ContactName")
                MyBase.PropertyHasChanged("FullName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing becomes empty and input is trimmed; the name is reparsed only when the trimmed text
    ''' differs from the current short form under current-culture comparison, so retyping the same
    ''' text leaves the stored name as it is.
    ''' </summary>
    Public Property ShortEditableName() As String
        Get
            Return _contactName.GetShortEditableName()
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            value = value.Trim()
            If Not String.Equals(ShortEditableName, value, StringComparison.CurrentCulture) Then
                Me.ContactName = Me.ContactName.ParseShortEditableName(value)
            End If
        End Set
    End Property

    Public ReadOnly Property AccountName() As String
        Get
            Return AccName
        End Get
    End Property

    ''' <summary>
    ''' The setter does nothing; the value always comes from the linked account's core name.
    ''' </summary>
    Public Property CompanyName() As String Implements IContactObject.CompanyName
        Get
            Return AccCoreName
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' An empty string, not Nothing, when the contact has no account or the account cannot be
    ''' found.
    ''' </summary>
    Public ReadOnly Property AccCoreName() As String
        Get
            Dim acc As AccountInfo = EnsureAccount()
            If acc Is Nothing Then Return ""
            Return acc.CoreName
        End Get
    End Property

    Public ReadOnly Property AccName() As String
        Get
            Dim acc As AccountInfo = EnsureAccount()
            If acc Is Nothing Then Return ""
            Return acc.Name
        End Get
    End Property

    ''' <summary>
    ''' Last names are limited to 64, twice the first-name limit, the same value
    ''' CorrectImportedValues uses.
    ''' </summary>
    Public Property LastName() As String
        Get
            Return _contactName.LastName
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If Not String.Equals(_contactName.LastName, value) Then
                _info.ContactName.LastName = value
                MyBase.PropertyHasChanged("LastName")
            End If
        End Set
    End Property

    Private Property _salutation() As String
        Get
            Return _info.Salutation
        End Get
        Set(ByVal value As String)
            _info.Salutation = value
        End Set
    End Property

    Public Property Salutation() As String Implements IContactObject.Salutation
        Get
            Return _salutation
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 100)
            If Not String.Equals(_salutation, value) Then
                _salutation = value
                MyBase.PropertyHasChanged("Salutation")
            End If
        End Set
    End Property

    Public Property Title() As String Implements IContactObject.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If _title <> value Then
                _title = value
                MyBase.PropertyHasChanged("Title")
            End If
        End Set
    End Property

    Public ReadOnly Property Address() As String
        Get
            If String.IsNullOrEmpty(_address2) Then
                Return _address1
            End If
            Return _address1 & " " & _address2
        End Get
    End Property

    ''' <summary>
    ''' Unlike the scalar fields, the coordinate copy is updated even when the value is unchanged. A
    ''' coordinate row is created only for a non-empty value; an empty value is written only to a
    ''' row that already exists.
    ''' </summary>
    Public Property Line1() As String Implements IAddressLines.Line1
        Get
            Return _address1
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If _address1 <> value Then
                _address1 = value
                ' Announced as Address1, the name the Address1 property exposes to bindings.
                MyBase.PropertyHasChanged("Address1")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(value))
            If addressCoord IsNot Nothing Then addressCoord.Line1 = value
        End Set
    End Property

    ''' <summary>The first and second address lines under the names the screens and bindings use (Address1/Address2).</summary>
    Public Property Address1() As String
        Get
            Return Line1
        End Get
        Set(ByVal value As String)
            Line1 = value
        End Set
    End Property

    Public Property Address2() As String
        Get
            Return Line2
        End Get
        Set(ByVal value As String)
            Line2 = value
        End Set
    End Property

    ''' <summary>
    ''' The address coordinate is the first row of the contact address type, with the business
    ''' address type used when a row is created.
    ''' </summary>
    Private Function GetAddressCoord(ByVal autoCreate As Boolean) As Coord
        Return GetCoord(CType(WellaBex.BusinessLayer.Coords.ContactAddressTypeID, Guid), 1, WellaBex.BusinessLayer.Coords.CoordTypeID_ContactBusinessAddress, autoCreate)
    End Function

    Public Property Line2() As String Implements IAddressLines.Line2
        Get
            Return _address2
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 64)
            If _address2 <> value Then
                _address2 = value
                MyBase.PropertyHasChanged("Address2")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(value))
            If addressCoord IsNot Nothing Then addressCoord.Line2 = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return _city
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 50)
            If _city <> value Then
                _city = value
                MyBase.PropertyHasChanged("City")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(value))
            If addressCoord IsNot Nothing Then addressCoord.City = value
        End Set
    End Property

    Public Property State() As String
        Get
            Return _state
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 50)
            If _state <> value Then
                _state = value
                MyBase.PropertyHasChanged("State")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(value))
            If addressCoord IsNot Nothing Then addressCoord.State = value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return _zipCode
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 10)
            If _zipCode <> value Then
                _zipCode = value
                MyBase.PropertyHasChanged("Zipcode")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(value))
            If addressCoord IsNot Nothing Then addressCoord.ZipCode = value
        End Set
    End Property

    Private Property _ownerID() As Guid
        Get
            Return _info.OwnerID
        End Get
        Set(ByVal value As Guid)
            _info.OwnerID = value
        End Set
    End Property

    ''' <summary>
    ''' Drops the cached owner info when it belongs to another user, so Owner looks the new one up;
    ''' both OwnerID and Owner are announced.
    ''' </summary>
    Public Property OwnerId() As Guid Implements CommonData.IHasOwner.OwnerId, IContactObject.OwnerID
        Get
            Return _ownerID
        End Get
        Set(ByVal value As Guid)
            If _ownerID <> value Then
                _ownerID = value
                If _owner IsNot Nothing AndAlso _owner.Id <> _ownerID Then
                    _owner = Nothing
                End If
                MyBase.PropertyHasChanged("OwnerID")
                MyBase.PropertyHasChanged("Owner")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The business phone is row 1 of the phone type, mobile row 2 and fax row 3, so the three
    ''' numbers are kept in separate rows.
    ''' </summary>
    Public Property Phone() As String Implements IContactObject.Phone
        Get
            Return _phone
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 32)
            If _phone <> value Then
                _phone = value
                MyBase.PropertyHasChanged("Phone")
            End If
            SetCoordValue(CType(WellaBex.BusinessLayer.Coords.ContactPhoneTypeID, Guid), 1, WellaBex.BusinessLayer.Coords.CoordTypeID_ContactBusinessPhone, value)
        End Set
    End Property

    ''' <summary>
    ''' Set for search stubs by DataPortal_Create; while True, SetCoordValue and GetCoord do
    ''' nothing, so a search template creates no coordinate rows.
    ''' </summary>
    Public Property IsSearchMode As Boolean

    ''' <summary>
    ''' The extension is stored as Ext on the business phone row rather than as a coordinate of its
    ''' own.
    ''' </summary>
    Public Property PhoneExt() As String Implements IContactObject.PhoneExt
        Get
            Return _phoneExt
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 6)
            If _phoneExt <> value Then
                _phoneExt = value
                MyBase.PropertyHasChanged("PhoneExt")
            End If
            Dim phoneCoord = GetCoord(CType(WellaBex.BusinessLayer.Coords.ContactPhoneTypeID, Guid), 1, WellaBex.BusinessLayer.Coords.CoordTypeID_ContactBusinessPhone, Not String.IsNullOrEmpty(value))
            If phoneCoord IsNot Nothing Then phoneCoord.Ext = value
        End Set
    End Property

    Public Property Fax() As String Implements IContactObject.Fax
        Get
            Return _fax
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 32)
            If _fax <> value Then
                _fax = value
                MyBase.PropertyHasChanged("Fax")
            End If
            SetCoordValue(CType(WellaBex.BusinessLayer.Coords.ContactPhoneTypeID, Guid), 3, WellaBex.BusinessLayer.Coords.CoordTypeID_ContactFax, value)
        End Set
    End Property

    ''' <summary>
    ''' Does nothing in search mode or when coordinates are unsupported; otherwise finds the row,
    ''' creating it only for a non-empty value, and stores the value, so an empty value clears an
    ''' existing row's text.
    ''' </summary>
    Private Sub SetCoordValue(ByVal typeID As Guid, ByVal idx As Integer, ByVal defTypeID As Guid, ByVal value As String)
        If Not IsSearchMode Then
            If Not GlobalCache.Instance.CoordsSupported Then
                Return
            End If
            Dim coord = GetCoord(typeID, idx, defTypeID, Not String.IsNullOrEmpty(value))
            If coord IsNot Nothing Then
                coord.Coord = value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Single gate for coordinate access: returns Nothing in search mode or when coordinates are
    ''' unsupported, so every caller must accept a Nothing row.
    ''' </summary>
    Private Function GetCoord(ByVal typeID As Guid, ByVal idx As Integer, ByVal defTypeID As Guid, ByVal autoCreate As Boolean) As Coord
        If IsSearchMode OrElse Not GlobalCache.Instance.CoordsSupported Then
            Return Nothing
        End If
        Return Me.Coords.GetCoord(typeID, idx, defTypeID, autoCreate)
    End Function

    Public Property Mobile() As String Implements IContactObject.Mobile
        Get
            Return _mobile
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 32)
            If _mobile <> value Then
                _mobile = value
                MyBase.PropertyHasChanged("Mobile")
            End If
            SetCoordValue(CType(WellaBex.BusinessLayer.Coords.ContactPhoneTypeID, Guid), 2, WellaBex.BusinessLayer.Coords.CoordTypeID_ContactMobilePhone, value)
        End Set
    End Property

    Public Property Email() As String Implements IContactObject.Email
        Get
            Return _email
        End Get
        Set(ByVal value As String)
            BizUtils.AdjustValue(value, 128)
            If _email <> value Then
                _email = value
                MyBase.PropertyHasChanged("Email")
            End If
            SetCoordValue(CType(WellaBex.BusinessLayer.Coords.ContactEmailTypeID, Guid), 1, WellaBex.BusinessLayer.Coords.CoordTypeID_ContactEmail, value)
        End Set
    End Property

    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return _creation
        End Get
    End Property

    Public Overrides Property LastEdit() As Date
        Get
            Return _lastedit
        End Get
        Set(ByVal value As Date)
            _lastedit = value
        End Set
    End Property

    Public Overrides ReadOnly Property LastEditDate() As Date
        Get
            Return MyBase.LastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Clears the cached account when it belongs to another id, so AccName and AccCoreName look the
    ''' new account up on their next read.
    ''' </summary>
    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal value As Guid)
            If _accountId <> value Then
                _accountId = value
                If _account IsNot Nothing AndAlso _account.AccountId <> value Then
                    _account = Nothing
                End If
                MyBase.PropertyHasChanged("AccountId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Accepts any value BizUtils.GetGuid converts and raises no change notification; EnsureAccount
    ''' discards a cached account of another id on the next read.
    ''' </summary>
    Public Property AccountIdBindable() As Object
        Get
            Return _accountId
        End Get
        Set(ByVal value As Object)
            _accountId = BizUtils.GetGuid(value)
        End Set
    End Property

    Private ReadOnly Property AccountRefId() As Guid Implements CommonData.IAccountRefObject.AccountId
        Get
            Return _accountId
        End Get
    End Property

    Public Function GetNotes() As ContactNotes
        _notes.EnsureLoadInSync()
        Return Notes
    End Function

    Public ReadOnly Property Notes() As ContactNotes
        Get
            Return _notes.Data
        End Get
    End Property

    ''' <summary>
    ''' Uses loaded notes when present; otherwise runs an existence query with key fields only
    ''' instead of loading full notes. The other HasData methods below follow the same pattern.
    ''' </summary>
    Public Function NotesHasData() As Boolean
        Dim loaded As ContactNotes = _notes.DataIfInitialized
        If loaded IsNot Nothing Then
            Return loaded.Any()
        End If
        Return FetchNotes(ContactId, FillRecordParameters.ExistsWithKeyFields).Any()
    End Function

    ''' <summary>
    ''' Loads activities synchronously before returning them.
    ''' </summary>
    Public Function GetActivities() As IBusinessCollection(Of Activity) Implements IContactTasksContainer.GetActivities
        ActivityLoader.EnsureLoadInSync()
        Return Me.Activities
    End Function

    Public ReadOnly Property Activities() As Activities
        Get
            Return _activities.Data
        End Get
    End Property

    Public ReadOnly Property Attachments() As Attachments
        Get
            Return _attachments.Data
        End Get
    End Property

    Public Function AttachmentsHasData() As Boolean
        Return AttachmentsAsyncHasData()
    End Function

    Public ReadOnly Property AttachmentsAsync() As IAttachmentsCollectionWrapper
        Get
            Return attachmentsWrapper
        End Get
    End Property

    ''' <summary>
    ''' Answers from loaded data first and queries only for kinds not loaded yet: a loaded,
    ''' non-empty list returns True without a query, and an existence check runs only for a kind
    ''' never loaded. Example: attachments loaded but empty and object attachments not loaded lead
    ''' to exactly one object-attachment existence query.
    ''' </summary>
    Public Function AttachmentsAsyncHasData() As Boolean
        Dim objAttachments As ObjectAttachments
        Dim attachmentList As Attachments = _attachments.DataIfInitialized
        If attachmentList IsNot Nothing AndAlso attachmentList.Any() Then
            Return True
        End If
        objAttachments = _objectAttachments.DataIfInitialized
        If objAttachments IsNot Nothing AndAlso objAttachments.Any() Then
            Return True
        End If
        If objAttachments Is Nothing AndAlso TObjectAttachments.ExistsByParent(ContactId, CType(ObjectTypeId, Guid)) Then
            Return True
        End If
        If attachmentList Is Nothing AndAlso TAttachments.ExistsByParent(ContactId) Then
            Return True
        End If
        Return False
    End Function

    Public ReadOnly Property TaskLoader() As WellaBex.IAsyncLoader
        Get
            Return _tasks
        End Get
    End Property

    Public Function GetTasks() As Tasks Implements IContactTasksContainer.GetTasks
        TaskLoader.EnsureLoadInSync()
        Return Me.Tasks
    End Function

    ''' <summary>
    ''' Returns the shared Tasks.Loading placeholder instead of Nothing while the loader has no
    ''' data.
    ''' </summary>
    Public ReadOnly Property Tasks() As Tasks
        Get
            Dim result As Tasks = _tasks.Data
            If result Is Nothing Then
                result = WellaBex.BusinessLayer.Tasks.Loading
            End If
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Runs a query on every read, bypassing the tasks loader, and filters the result by the
    ''' current user's contact and user id lists.
    ''' </summary>
    Public ReadOnly Property InProcessTasks() As Tasks
        Get
            Dim result As Tasks
            Dim contactUserList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
            Dim userIdList = DatabaseHelper.GetUserIdList(ConnectionManager.UserId)
            Using dr As New SafeExclusiveDataReader(TTasks.SelectInProcessByContact(_contactId))
                result = WellaBex.BusinessLayer.Tasks.GetTasks(dr, contactUserList, userIdList, False, FillRecordParameters.Full)
            End Using
            Return result
        End Get
    End Property

    Public ReadOnly Property ContactTypes1Loader() As WellaBex.IAsyncLoader
        Get
            Return _contactTypes
        End Get
    End Property

    Public ReadOnly Property ContactTypes2Loader() As WellaBex.IAsyncLoader
        Get
            Return _contactProducts
        End Get
    End Property

    Public ReadOnly Property ActivityLoader() As WellaBex.IAsyncLoader Implements IContactInfo.ActivityLoader
        Get
            Return _activities
        End Get
    End Property

    Public ReadOnly Property ContactTypes1() As ContactContactTypes
        Get
            Return _contactTypes.Data
        End Get
    End Property

    Public ReadOnly Property ContactTypes2() As ContactContactProducts
        Get
            Return _contactProducts.Data
        End Get
    End Property

    Public ReadOnly Property ActionPlans() As ActionPlans
        Get
            Return _actionPlans.Data
        End Get
    End Property

    Public ReadOnly Property OptionDatas() As ContactOptionDatas
        Get
            Return _optionDatas.Data
        End Get
    End Property

    ''' <summary>
    ''' Gives the other contact a copy of these detail values keyed to its own id; reading
    ''' DetailDatas may create or fetch them first.
    ''' </summary>
    Public Sub CloneDetails(ByVal other As Contact)
        other._detailDatas = DetailDatas.CloneForContactID(other.ContactId)
    End Sub

    ''' <summary>
    ''' Created once and then cached: a new contact gets one empty value per defined detail field,
    ''' an existing one reads its values from storage. HasDetailDatas tells whether this has
    ''' happened without causing it.
    ''' </summary>
    Public Function GetDetailDatas() As ContactDetailDatas
        If _detailDatas Is Nothing Then
            If IsNew Then
                Dim fieldList As ContactDetailFieldList = GlobalCache.Instance.GetContactDetailFieldList()
                _detailDatas = New ContactDetailDatas(Enumerable.Select(fieldList, Function(x As ContactDetailFieldInfo) New ContactDetailData(ContactId, x)))
            Else
                _detailDatas = FetchDetailDatas(ContactId)
            End If
        End If
        Return _detailDatas
    End Function

    Public ReadOnly Property HasDetailDatas() As Boolean
        Get
            Return Not _detailDatas Is Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property FieldDescriptors() As IEnumerable(Of CommonData.IDescriptorInfo)
        Get
            Return Enumerable.Cast(Of CommonData.IDescriptorInfo)(GlobalCache.Instance.GetContactDetailFieldList())
        End Get
    End Property

    Public ReadOnly Property DetailDatas() As ContactDetailDatas
        Get
            Return GetDetailDatas()
        End Get
    End Property

    Public Overrides Function GetDetails() As IEnumerable(Of WellaBex.IBusinessDetailData)
        Try
            ' A failure while reading details is passed on to the caller.
            Return DetailDatas.Cast(Of WellaBex.IBusinessDetailData)()
        Catch ex As Exception
            Throw
        End Try
        Return Nothing
    End Function

    Public ReadOnly Property TabDatas() As ContactTabDatas
        Get
            Return _tabDatas.Data
        End Get
    End Property

    ''' <summary>
    ''' Display text for contact types. A value already in the extended field wins; otherwise loaded
    ''' type names are sorted, duplicates dropped and joined with ", ", so Retail, Beauty, Retail
    ''' gives "Beauty, Retail". If the types are not loaded, a refetch is requested and the loading
    ''' stub is returned.
    ''' </summary>
    Public ReadOnly Property Types1() As Object
        Get
            Dim key As String = "Ext_" & SystemFields.PROPID_CONTACT_MULTITYPE_TYPES.ToString("n")
            Dim extValue As Object = GetExtendedFieldValue(key)
            If TypeOf extValue Is FormattableGuids Then
                Return CType(extValue, FormattableGuids).ToString()
            End If
            If _contactTypes Is Nothing Then
                Return LoadingStub.Empty
            End If
            If _contactTypes.Initialized Then
                Dim result As String = ""
                Dim types As ContactContactTypes = ContactTypes1
                If types IsNot Nothing Then
                    Dim names As New SortedList
                    For Each ct As ContactContactType In ContactTypes1
                        If Not names.ContainsKey(ct.Name) Then
                            names.Add(ct.Name, ct.Name)
                        End If
                    Next
                    Dim separator As String = ""
                    For Each entry As DictionaryEntry In names
                        result &= separator & CStr(entry.Value)
                        separator = ", "
                    Next
                End If
                Return result
            End If
            _contactTypes.Refetch(False)
            Return LoadingStub.Empty
        End Get
    End Property

    ''' <summary>
    ''' Same as Types1, built from contact products and their extended field.
    ''' </summary>
    Public ReadOnly Property Types2() As Object
        Get
            Dim key As String = "Ext_" & SystemFields.PROPID_CONTACT_MULTITYPE_PRODUCTS.ToString("n")
            Dim extValue As Object = GetExtendedFieldValue(key)
            If TypeOf extValue Is FormattableGuids Then
                Return CType(extValue, FormattableGuids).ToString()
            End If
            If _contactProducts Is Nothing Then
                Return LoadingStub.Empty
            End If
            If _contactProducts.Initialized Then
                Dim result As String = ""
                Dim products As ContactContactProducts = ContactTypes2
                If products IsNot Nothing Then
                    Dim names As New SortedList
                    For Each cp As ContactContactProduct In ContactTypes2
                        If Not names.ContainsKey(cp.Name) Then
                            names.Add(cp.Name, cp.Name)
                        End If
                    Next
                    Dim separator As String = ""
                    For Each entry As DictionaryEntry In names
                        result &= separator & CStr(entry.Value)
                        separator = ", "
                    Next
                End If
                Return result
            End If
            _contactProducts.Refetch(False)
            Return LoadingStub.Empty
        End Get
    End Property

    Public ReadOnly Property Opportunities() As Opportunities
        Get
            Return _opportunities.Data
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as NotesHasData: loaded opportunities answer directly, otherwise an existence
    ''' query with key fields runs.
    ''' </summary>
    Public Function OpportunitiesHasData() As Boolean
        Dim loaded As Opportunities = _opportunities.DataIfInitialized
        If loaded IsNot Nothing Then
            Return loaded.Any()
        End If
        Return FetchOpportunities(ContactId, FillRecordParameters.ExistsWithKeyFields).Any()
    End Function

    Public ReadOnly Property Quotations() As Quotations
        Get
            Return _quotations.Data
        End Get
    End Property

    Public Function QuotationsHasData() As Boolean
        Dim loaded As Quotations = _quotations.DataIfInitialized
        If loaded IsNot Nothing Then
            Return loaded.Any()
        End If
        Return FetchQuotations(ContactId, FillRecordParameters.ExistsWithKeyFields).Any()
    End Function

    Public ReadOnly Property Sales() As Sales
        Get
            Return _sales.Data
        End Get
    End Property

    Public Function SalesHasData() As Boolean
        Dim loaded As Sales = _sales.DataIfInitialized
        If loaded IsNot Nothing Then
            Return loaded.Any()
        End If
        Return FetchSales(ContactId, FillRecordParameters.ExistsWithKeyFields).Any()
    End Function

    ''' <summary>
    ''' Each GetAll method loads its collection synchronously and returns a new array, so later
    ''' changes to the collection do not alter the returned array.
    ''' </summary>
    Public Function GetAllActivities() As Object()
        _activities.EnsureLoadInSync()
        Return Me.Activities.ToArray()
    End Function

    Public Function GetAllTasks() As Object()
        _tasks.EnsureLoadInSync()
        Return Me.Tasks.ToArray()
    End Function

    Private Function GetAllNotesInner() As ContactNotes
        _notes.EnsureLoadInSync()
        Return _notes.Data
    End Function

    Public Function GetAllNotes() As Object()
        Return GetAllNotesInner().ToArray()
    End Function

    Public Function GetAllOpportunities() As Object()
        _opportunities.EnsureLoadInSync()
        Return _opportunities.Data.ToArray()
    End Function

    Public Function GetAllQuotations() As Object()
        _quotations.EnsureLoadInSync()
        Return _quotations.Data.ToArray()
    End Function

    Public Function GetAllSales() As Object()
        _sales.EnsureLoadInSync()
        Return _sales.Data.ToArray()
    End Function

    ''' <summary>
    ''' Resets both loaders and drops the merged list, so AllActivities builds a new list on its
    ''' next read.
    ''' </summary>
    Public Sub RefreshActivities() Implements IContactTasksContainer.RefreshActivities
        _tasks.Reset()
        _activities.Reset()
        _allActivities = Nothing
    End Sub

    ''' <summary>
    ''' Returns the same BindingList across reads: tasks, then activities, not yet in it are
    ''' appended, and items found in neither source are removed. Example: list [T1, A1] with tasks
    ''' now [T1, T2] and no activities becomes [T1, T2].
    ''' </summary>
    Public ReadOnly Property AllActivities() As IList(Of Object) Implements IContactTasksContainer.AllActivities
        Get
            Dim result As System.ComponentModel.BindingList(Of Object) = _allActivities
            If result Is Nothing Then
                result = New System.ComponentModel.BindingList(Of Object)
                _allActivities = result
            End If
            Dim activityList As Activities
            Dim present As New HashSet(Of Object)
            Dim taskList As Tasks = Me.Tasks
            If taskList IsNot Nothing Then
                For Each item As Object In taskList
                    If item IsNot Nothing Then
                        If Not result.Contains(item) Then
                            result.Add(item)
                        End If
                        present.Add(item)
                    End If
                Next
            End If
            activityList = Me.Activities
            If activityList IsNot Nothing Then
                For Each item As Object In activityList
                    If item IsNot Nothing Then
                        If Not result.Contains(item) Then
                            result.Add(item)
                        End If
                        present.Add(item)
                    End If
                Next
            End If
            ' Iterates a copy because items are removed inside the loop; an exception during
            ' removal is ignored and that item stays.
            For Each item As Object In result.ToArray()
                Try
                    If Not present.Contains(item) Then
                        result.Remove(item)
                    End If
                Catch ex As Exception
                End Try
            Next
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Loaded, non-empty lists answer without a query; an existence query runs only for a list
    ''' never loaded, with activities checked using Exists and tasks using ExistsWithKeyFields.
    ''' </summary>
    Public Function AllActivitiesHasData() As Boolean
        Dim activityList As Activities = _activities.DataIfInitialized
        If activityList IsNot Nothing AndAlso activityList.Any() Then
            Return True
        End If
        Dim taskList As Tasks = _tasks.DataIfInitialized
        If taskList IsNot Nothing AndAlso taskList.Any() Then
            Return True
        End If
        If activityList Is Nothing Then
            Dim fetchedActivities As Activities = FetchActivities(ContactId, FillRecordParameters.Exists)
            If fetchedActivities.Any() Then
                Return True
            End If
        End If
        If taskList Is Nothing Then
            Dim fetchedTasks As Tasks = FetchTasks(ContactId, FillRecordParameters.ExistsWithKeyFields)
            If fetchedTasks.Any() Then
                Return True
            End If
        End If
        Return False
    End Function

    Protected Function GetLazyInitializers() As IAsyncLoaderCsla()
        Return New IAsyncLoaderCsla() {_notes, _activities, _attachments, _tasks, _contactProducts, _actionPlans, _tabDatas, _optionDatas, _opportunities, _quotations, _contactTypes}
    End Function

    ''' <summary>
    ''' Invalid when the base rules fail, when an initialised loader's CSLA transition is invalid,
    ''' or when loaded coordinates are invalid; loaders that never ran cannot make the contact
    ''' invalid.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then
                Return False
            End If
            For Each loader As IAsyncLoaderCsla In GetLazyInitializers()
                If loader IsNot Nothing AndAlso loader.Initialized Then
                    Dim transition As ICslaTransition = loader.CslaTransition
                    If transition IsNot Nothing AndAlso Not transition.IsValid Then
                        Return False
                    End If
                End If
            Next
            If _coords IsNot Nothing AndAlso Not _coords.IsValid Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Dirty when the base object is, when an initialised loader's transition is dirty, or when any
    ''' loader, the detail values or the coordinates report dirty.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then
                Return True
            End If
            For Each loader As IAsyncLoaderCsla In GetLazyInitializers()
                If loader IsNot Nothing AndAlso loader.Initialized Then
                    Dim transition As ICslaTransition = loader.CslaTransition
                    If transition IsNot Nothing AndAlso transition.IsDirty Then
                        Return True
                    End If
                End If
            Next
            Dim result As Boolean = MyBase.IsDirty OrElse _
                (_notes IsNot Nothing AndAlso _notes.IsDirty) OrElse _
                (_activities IsNot Nothing AndAlso _activities.IsDirty) OrElse _
                (_attachments IsNot Nothing AndAlso _attachments.IsDirty) OrElse _
                (_tasks IsNot Nothing AndAlso _tasks.IsDirty) OrElse _
                (_contactProducts IsNot Nothing AndAlso _contactProducts.IsDirty) OrElse _
                (_actionPlans IsNot Nothing AndAlso _actionPlans.IsDirty) OrElse _
                (_optionDatas IsNot Nothing AndAlso _optionDatas.IsDirty) OrElse _
                (_detailDatas IsNot Nothing AndAlso _detailDatas.IsDirty) OrElse _
                (_tabDatas IsNot Nothing AndAlso _tabDatas.IsDirty) OrElse _
                (_opportunities IsNot Nothing AndAlso _opportunities.IsDirty) OrElse _
                (_quotations IsNot Nothing AndAlso _quotations.IsDirty) OrElse _
                (_contactTypes IsNot Nothing AndAlso _contactTypes.IsDirty) OrElse _
                (_coords IsNot Nothing AndAlso _coords.IsDirty)
            Return result
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _contactId
    End Function

    Private Sub AddCustomRules()
    End Sub

    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
    End Sub

    ''' <summary>
    ''' Limits imported text to the same lengths the setters use, assigning through the public
    ''' setters so coordinate copies and notifications follow, then runs the base correction.
    ''' </summary>
    Public Overrides Sub CorrectImportedValues()
        FirstName = Truncate(FirstName, 32)
        LastName = Truncate(LastName, 64)
        Title = Truncate(Title, 64)
        Line1 = Truncate(Line1, 64)
        Line2 = Truncate(Line2, 64)
        City = Truncate(City, 50)
        State = Truncate(State, 50)
        ZipCode = Truncate(ZipCode, 10)
        Phone = Truncate(Phone, 32)
        PhoneExt = Truncate(PhoneExt, 6)
        Fax = Truncate(Fax, 32)
        Mobile = Truncate(Mobile, 32)
        Email = Truncate(Email, 128)
        Salutation = Truncate(Salutation, 100)
        MyBase.CorrectImportedValues()
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub


#End Region

#Region " Data Access "

    <Serializable()> _
    Partial Protected Class Criteria
        Public Sub New(ByVal contactID As Guid)
            Me.ContactId = contactID
        End Sub
        Public Sub New(ByVal contactID As Guid, ByVal ObjectMode As NewObjectMode)
            Me.ContactId = contactID
            Me.NewObjectMode = ObjectMode
        End Sub
        ''' <summary>
        ''' Name lookup: ContactId is left empty so DataPortal_Fetch searches by account and name
        ''' instead of by id.
        ''' </summary>
        Public Sub New(ByVal AccountID As Guid?, ByVal name As ContactName)
            Me.AccountID = AccountID
            Me.ContactId = Guid.Empty
            Me.ContactName = name
        End Sub

    End Class

    Partial Protected Class RootCriteria
        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub
    End Class

    Private Sub New()

    End Sub


    ''' <summary>
    ''' Builds a placeholder that reports IsLoading and is marked old; UpdateChild treats an item
    ''' that is still loading as a reason to refetch after a save.
    ''' </summary>
    Friend Sub New(ByVal name As String)
        Me._isLoading = True
        Me.FirstName = name
        MarkOld()
    End Sub

    Public ReadOnly Property IsLoading() As Boolean Implements WellaBex.IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

    ''' <summary>
    ''' Child constructor for list readers: the current row fills the object, with id, when given
    ''' and non-empty, taking precedence over the row's ContactId.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal id As Guid?, ByVal extFields() As DatabaseFieldInfo, ByVal getRecord As FillRecordParameters)
        MarkAsChild()
        Me.FetchObject(reader, Nothing, id, extFields, getRecord)
    End Sub

    Public Shared Function NewContactByID(ByVal id As System.Guid) As Contact
        Return DataPortal.Create(Of Contact)(New Criteria(id))
    End Function

    Public Shared Function NewContact(ByVal mode As NewObjectMode) As Contact
        Return DataPortal.Create(Of Contact)(New Criteria(System.Guid.NewGuid, mode))
    End Function

    Public Shared Function NewContact(ByVal info As EmailRecipientInfo) As Contact
        Return DataPortal.Create(Of Contact)(info)
    End Function

    Public Shared Function NewContact() As Contact
        Return NewContact(NewObjectMode.Normal)
    End Function

    ''' <summary>
    ''' An id-only child marked old, created without the data portal and without loading any fields.
    ''' </summary>
    Friend Shared Function NewStub(ByVal contactID As Guid) As Contact
        Dim result As New Contact
        result.MarkAsChild()
        result.MarkOld(True)
        result._contactId = contactID
        Return result
    End Function

    ''' <summary>
    ''' An empty account id is rejected before any data portal work starts.
    ''' </summary>
    Public Shared Function NewContactByAccountID(ByVal accountId As Guid) As Contact
        If accountId.Equals(Guid.Empty) Then Throw New ArgumentException("accountId")
        Return DataPortal.Create(Of Contact)(New RootCriteria(accountId))
    End Function

    Friend Shared Function GetContact(ByVal reader As SafeDataReader, ByVal id As Guid?, ByVal extfieldNames() As DatabaseFieldInfo, ByVal getRecord As FillRecordParameters) As Contact
        Return New Contact(reader, id, extfieldNames, getRecord)
    End Function

    ''' <summary>
    ''' The portal returns an object with an empty id when no contact matched by email or name, and
    ''' that case becomes Nothing here.
    ''' </summary>
    Public Shared Function GetContact(ByVal info As EmailRecipientInfo) As Contact
        Dim result As Contact = DataPortal.Fetch(Of Contact)(info)
        If result IsNot Nothing AndAlso result.ContactId <> Guid.Empty Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the fetched contact only if it belongs to the requested account, when one is given,
    ''' and either has a name or an empty name was requested; otherwise Nothing.
    ''' </summary>
    Public Shared Function GetContact(ByVal accountID As Guid?, ByVal name As ContactName) As Contact
        Dim result As Contact = DataPortal.Fetch(Of Contact)(New Criteria(accountID, name))
        If (Not accountID.HasValue OrElse result.AccountId = accountID.Value) AndAlso (Not result.ContactName.IsEmpty OrElse name.IsEmpty) Then Return result Else Return Nothing
    End Function

    Public Function DuplicateExists() As Boolean
        Return DuplicateExists(Me.ToCommonObjectInner())
    End Function

    Public Overrides Function ToCommonObject() As Object
        Return ToCommonObjectInner()
    End Function

    Friend Function ToCommonObjectInner() As CommonData.CContact
        Dim contactData = Me.GetContactData()
        Return contactData.CommonObject
    End Function


    ''' <summary>
    ''' Queries contacts of the account with the same first, last, middle and suffix name and
    ''' returns True at the first row with a different id, so the contact itself never counts as its
    ''' own duplicate. A contact without an account searches with Guid.Empty.
    ''' </summary>
    Public Shared Function DuplicateExists(ByVal info As WellaBex.CommonData.CContact) As Boolean
        Dim cr As New FillRecordParameters With {.Mode = GetRecordsMode.ExistsWithKeyFields, .TopOneOnly = False}

        Using dr = New SafeExclusiveDataReader(TContacts.SelectByAccount(info.AccountId.GetValueOrDefault(), cr, info.FirstName, info.LastName, info.MiddleName, info.SuffixName))
            While dr.Read
                If dr.GetGuid("ContactID") <> info.ContactId Then
                    Return True
                End If
            End While
        End Using
        Return False
    End Function

    Public Shared Function GetContact(ByVal contactId As System.Guid) As Contact
        Return DataPortal.Fetch(Of Contact)(New Criteria(contactId))
    End Function

    ''' <summary>
    ''' A result whose id differs from the one requested, such as an empty object when no row was
    ''' read, is treated as not found.
    ''' </summary>
    Public Shared Function GetContactIfExists(ByVal contactId As System.Guid) As Contact
        Dim result As Contact = GetContact(contactId)
        If result IsNot Nothing AndAlso result.ContactId <> contactId Then
            Return Nothing
        Else
            Return result
        End If
    End Function

    ''' <summary>
    ''' Copies every mapped field back through the public setters, so length limits, notifications
    ''' and coordinate copies apply; the lead id is written straight to _info because LeadID has no
    ''' setter.
    ''' </summary>
    Public Sub RefreshFromCommon(ByVal commonObject As WellaBex.CommonData.CContact)
        Me.AccountId = commonObject.AccountId.GetValueOrDefault()
        Me.DefaultAddress = New ContactAddress(commonObject.Address)
        Me.ContactName = New ContactName(commonObject.CommonName)
        Me.Email = commonObject.Email
        Me.Fax = commonObject.Fax
        Me.Mobile = commonObject.Mobile
        Me.OwnerId = commonObject.OwnerId.GetValueOrDefault()
        Me.Phone = commonObject.Phone
        Me.PhoneExt = commonObject.PhoneExt
        Me.Salutation = commonObject.Salutation
        Me.Title = commonObject.Title
        Me._info.LeadID = commonObject.LeadId.GetValueOrDefault()
        Me.LeadSourceID = commonObject.LeadSourceId.GetValueOrDefault()
    End Sub

    ''' <summary>
    ''' Chooses by source type: a common record, another Contact copy, an opportunity or quotation
    ''' missing from a loaded list (which refetches that list), any other sub-object, or Nothing for
    ''' a full reload from the database. Returns False only when that reload finds no row.
    ''' </summary>
    Public Overrides Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean
        Dim commonObject = TryCast(sourceCopy, WellaBex.CommonData.CContact)
        If commonObject IsNot Nothing Then
            RefreshFromCommon(commonObject)
        ElseIf sourceCopy IsNot Nothing AndAlso TypeOf sourceCopy Is Contact Then
            Me.FetchObject(Nothing, CType(sourceCopy, Contact), Nothing, Nothing, FillRecordParameters.Full)
            If options IsNot Nothing AndAlso options.ResetDetails Then
                Me.ResetDetailDatas()
            End If
        ElseIf TypeOf sourceCopy Is Opportunity AndAlso Me._opportunities.Initialized AndAlso Not Me._opportunities.Data.Contains(CType(sourceCopy, Opportunity)) Then
            Me._opportunities.Refetch(False)
        ElseIf TypeOf sourceCopy Is Quotation AndAlso Me._quotations.Initialized AndAlso Not Me._quotations.Data.Contains(CType(sourceCopy, Quotation)) Then
            Me._quotations.Refetch(False)
        ElseIf sourceCopy IsNot Nothing Then
            Me.RefreshSubObject(sourceCopy)
        Else
            Dim contactExtFields = Contacts.GetContactExtFieldNames()

            Using dr As New SafeExclusiveDataReader(TContacts.SelectOne(Me._contactId))
                'initialize with values only if data has been read
                If dr.Read Then
                    FetchObject(dr, Nothing, Me._contactId, contactExtFields, FillRecordParameters.Full)
                Else
                    Return False
                End If
            End Using

            ' After a full reload every lazy loader refetches so child lists match the new row.
            For Each lzInit In Me.GetLazyInitializers()
                lzInit.Refetch(False)
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' RunLocal makes CSLA run this create where it is called, without going to a remote data
    ''' portal.
    ''' </summary>
    <Csla.RunLocal()>
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        Me._contactId = criteria.ContactId
        ' Normal contacts start with no owner, which ValidateOwner may fill at save; search stubs
        ' get the no-change sentinel owner and switch coordinate copying off.
        Select Case criteria.NewObjectMode
            Case NewObjectMode.Normal
                Me._ownerID = Guid.Empty
            Case NewObjectMode.SearchStub
                Me._ownerID = UserInfo.NO_USER_CHANGE.Id
                Me.IsSearchMode = True
        End Select
        EnsureNewObjectFields(criteria.NewObjectMode)
    End Sub

    ''' <summary>
    ''' Gives a new contact empty collections for every loader so nothing is fetched for it, resets
    ''' detail values to the field defaults and makes sure it has an id. Search stubs are not given
    ''' the default country.
    ''' </summary>
    Protected Sub EnsureNewObjectFields(ByVal objectMode As NewObjectMode)
        If objectMode <> NewObjectMode.SearchStub Then _info.Country = NamedObject.DefaultCountryCode
        Me._notes.Data = New ContactNotes(Me)
        Me._activities.Data = WellaBex.BusinessLayer.Activities.NewActivities
        Me._attachments.Data = WellaBex.BusinessLayer.Attachments.NewAttachments(Me)
        Me._tasks.Data = WellaBex.BusinessLayer.Tasks.NewTasks
        Me._contactTypes.Data = ContactContactTypes.NewContactContactTypes
        Me._contactProducts.Data = ContactContactProducts.NewContactContactProducts
        Me._actionPlans.Data = WellaBex.BusinessLayer.ActionPlans.NewActionPlans
        Me._opportunities.Data = WellaBex.BusinessLayer.Opportunities.NewOpportunities
        Me._quotations.Data = WellaBex.BusinessLayer.Quotations.NewQuotations
        Me._optionDatas.Data = ContactOptionDatas.NewContactOptionDatas
        Me._tabDatas.Data = ContactTabDatas.NewContactTabDatas

        Me.ResetDetailDatas()

        ' An empty id, as left by the RootCriteria create, is replaced by a new one here.
        If Me._contactId = Guid.Empty Then Me._contactId = System.Guid.NewGuid

    End Sub

    Private Sub ResetDetailDatas()
        Me._detailDatas = ContactDetailDatas.GetContactDetailDatas(GlobalCache.Instance.GetContactDetailFieldList(), Nothing, Me._contactId)
    End Sub

    <Csla.RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        Me._accountId = criteria.AccountId

        EnsureNewObjectFields(NewObjectMode.Normal)

    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        DataPortal_Fetch(criteria, Nothing)
    End Sub

    ''' <summary>
    ''' Without an id, searches by account and name; with one, reads that row. Each row read
    ''' overwrites this object. With no predicate, or one returning False, the loop stops and that
    ''' row is kept; when the predicate returns True, or rules or predicate throw, the id is cleared
    ''' and the next row is read. If every row passes that way, the object ends with an empty id.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria, ByVal checkObj As Predicate(Of Contact))
        ' With neither an id nor a name there is nothing to search, and the object stays empty.
        If criteria.ContactId.Equals(Guid.Empty) AndAlso criteria.ContactName.IsEmpty Then
            Return
        End If

        Dim dr As ExclusiveDataReader

        Dim extFields() = Contacts.GetContactExtFieldNames()


        If criteria.ContactId = Guid.Empty Then 'New Object with InteralId = Nothing
            dr = TContacts.SelectByAccount(criteria.AccountID, FillRecordParameters.Full, criteria.ContactName.FirstName, criteria.ContactName.LastName, criteria.ContactName.MiddleName, criteria.ContactName.SuffixName)
        Else
            dr = TContacts.SelectOne(criteria.ContactId)
        End If

        Using dataReader As SafeExclusiveDataReader = New SafeExclusiveDataReader(dr)
            While dataReader.Read
                Me.FetchObject(dataReader, Nothing, criteria.ContactId, extFields, FillRecordParameters.Full)
                Dim checkResult As Boolean
                Try
                    Me.ValidationRules.CheckRules()
                    If checkObj Is Nothing OrElse Not checkObj(Me) Then
                        checkResult = False
                        Exit While
                    Else
                        checkResult = True
                    End If
                Catch
                    checkResult = True
                End Try
                If Not checkResult Then Exit While
                _contactId = Guid.Empty
            End While
        End Using
    End Sub

    ''' <summary>
    ''' First looks for an exact email match within the recipient's account; failing that, parses
    ''' the display name and, only when it yields both a first and a last name, falls back to the
    ''' name search with an email predicate. An empty id afterwards is traced as no match.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As EmailRecipientInfo)
        Dim accountID = Account.GetAccountID(criteria)
        Dim extFields() = Contacts.GetContactExtFieldNames()
        If Not String.IsNullOrEmpty(criteria.Email) Then
            Dim dr = TContacts.SelectByAccountEmail(accountID, criteria.Email)
            Using dataReader As SafeExclusiveDataReader = New SafeExclusiveDataReader(dr)
                If dataReader.Read Then
                    Me.FetchObject(dataReader, Nothing, Nothing, extFields, FillRecordParameters.Full)
                    Me.ValidationRules.CheckRules()
                    Return
                End If
            End Using
        End If
        If Not String.IsNullOrEmpty(criteria.Name) Then
            Dim n As ContactName = ContactName.ParseFullName(criteria.Name)
            If Not String.IsNullOrWhiteSpace(n.FirstName) AndAlso Not String.IsNullOrWhiteSpace(n.LastName) Then
                Dim contactCriteria As New Criteria(accountID, n)
                Me.DataPortal_Fetch(contactCriteria, Function(cont) String.Equals(criteria.Email, cont.Email, StringComparison.CurrentCultureIgnoreCase))
                If Me.ContactId = Guid.Empty Then
                    Trace.TraceInformation("Unable to fetch match by contact: accountid {0}, FirstName {1}, LastName {2}", accountID, n.FirstName, n.LastName)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a contact from an email recipient: the account comes from the recipient with account
    ''' values forced in, then the name comes from the display name or, when there is none, from the
    ''' email address.
    ''' </summary>
    Private Overloads Sub DataPortal_Create(ByVal criteria As EmailRecipientInfo)
        Me.SetAccount(Account.GetAccountID(criteria).GetValueOrDefault(), True)
        Me._contactId = Guid.NewGuid
        If Not String.IsNullOrEmpty(criteria.Name) Then
            Me.ContactName = Me.ContactName.ParseShortEditableName(criteria.Name)
        Else
            Me.FirstName = criteria.Email
            ' An email longer than 32 characters is split at the at-sign when it lies past index
            ' 1: Substring(0, pos - 1) with the at-sign at index 40 keeps 39 characters as first
            ' name, and the whole address, cut to 64, becomes the last name. Otherwise the address
            ' is cut to its first 32 characters.
            If Me.FirstName.Length > 32 Then
                Dim pos As Integer = Me.FirstName.IndexOf("@"c)
                If pos > 1 Then
                    Me.FirstName = Me.FirstName.Substring(0, pos - 1)
                    Me.LastName = criteria.Email
                    If Me.LastName.Length > 64 Then Me.LastName = Me.LastName.Substring(0, 64)
                Else
                    Me.FirstName = Me.FirstName.Substring(0, 32)
                End If
            End If
        End If
        Me.Email = criteria.Email
        ' Runs last, after the id is set, so detail values are created for this contact's id.
        EnsureNewObjectFields(NewObjectMode.Normal)
    End Sub


    ''' <summary>
    ''' After the base copy, detail values are cloned from the source under this contact's id;
    ''' reading the source's DetailDatas may create or fetch them.
    ''' </summary>
    Protected Overrides Sub FetchExtendedFields(ByVal source As ClarityObjectCsla(Of Contact))
        MyBase.FetchExtendedFields(source)
        Dim contactSource As Contact = CType(source, Contact)
        Me._detailDatas = contactSource.DetailDatas.CloneForContactID(Me.ContactId)
    End Sub

    ''' <summary>
    ''' An exact copy clones the record with its creation and edit dates; other modes clone it under
    ''' this object's id, and DifferentInternalIdAndName also looks for a free last name. The
    ''' remaining fields are then copied one by one, followed by extended fields.
    ''' </summary>
    Protected Overrides Sub CopyFieldsFrom(ByVal source As Contact, ByVal mode As DuplicateObjectMode)
        If mode = DuplicateObjectMode.ExactCopy Then
            Me._info = source._info.Clone()
            Me._creation = source._creation
            Me._lastedit = source._lastedit
        Else
            Me._info = source._info.CloneWith(Me.Id)

            If mode = DuplicateObjectMode.DifferentInternalIdAndName Then
                ' Each candidate is tested with GetContact by the source's account and the full
                ' name; the first name with no existing contact is kept, and if every candidate is
                ' taken the last one stays.
                For Each n In GenerateCopyNames(Me._info.LastName, 32)
                    Me._info.LastName = n
                    If GetContact(source.AccountId, Me._info.ContactName) Is Nothing Then Exit For
                Next
            End If
        End If
        Me._ownerID = source._ownerID

        Me._salutation = source._salutation
        Me._title = source._title
        Me._address1 = source._address1
        Me._address2 = source._address2
        Me._city = source._city
        Me._state = source._state
        Me._zipCode = source._zipCode
        Me._phone = source._phone
        Me._phoneExt = source._phoneExt
        Me._fax = source._fax
        Me._mobile = source._mobile
        Me._email = source._email
        Me._accountId = source._accountId
        If source._account IsNot Nothing Then Me._account = source._account.Clone
        Me._LeadSourceID = source._LeadSourceID
        Me._LeadSourceOther = source._LeadSourceOther

        Me._middleName = source._middleName
        Me._suffixName = source._suffixName
        Me._birthday = source._birthday
        Me._anniversary = source._anniversary

        Me._rowConventionID = source._rowConventionID
        Me._country = source._country
        If TAccounts.SUPPORTS_COUNTRYNAME Then
            Me._countryName = source._countryName
        End If
        If TContacts.SUPPORTS_OPTOUT Then
            Me._info.OptOutFromMassMail = source.OptOutFromMassMail
            Me._info.IsPrimaryContact = source.IsPrimaryContact
        End If

        FetchExtendedFields(source)
    End Sub

    ''' <summary>
    ''' Fills this object from another Contact, skipped when the source is this object, or from the
    ''' current reader row. FillIds governs owner and account ids and FillRecord the rest; optional
    ''' columns are read only when the schema flags say they exist, and the object is marked old in
    ''' every path except the self-copy.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal source As Contact, ByVal id As Guid?, ByVal extFields As DatabaseFieldInfo(), ByVal getRecord As FillRecordParameters)
        If source IsNot Nothing Then
            If source Is Me Then Return
            CopyFieldsFrom(source)
        Else
            ' A supplied non-empty id takes precedence; name searches pass an empty id, so their
            ' id comes from the row.
            If id.HasValue AndAlso id.Value <> Guid.Empty Then
                Me._contactId = id.Value
            Else
                Me._contactId = dr.GetGuid("ContactId")
            End If
            If getRecord.FillIds Then
                Me._ownerID = dr.GetGuid("OwnerID")
                Me._accountId = dr.GetGuid("AccountId")
            End If
            If getRecord.FillRecord Then
                Me._info.ContactName.FirstName = dr.GetString("FirstName")
                Me._info.ContactName.LastName = dr.GetString("LastName")
                Me._salutation = dr.GetString("Salutation")
                Me._title = dr.GetString("Title")
                Me._address1 = dr.GetString("Address1")
                Me._address2 = dr.GetString("Address2")
                Me._city = dr.GetString("City")
                Me._state = dr.GetString("State")
                Me._zipCode = dr.GetString("ZipCode")
                Me._phone = dr.GetString("Phone")
                Me._phoneExt = dr.GetString("PhoneExt")
                Me._fax = dr.GetString("Fax")
                Me._mobile = dr.GetString("Mobile")
                Me._email = dr.GetString("Email")
                ' The account summary is built from the same row, so EnsureAccount can use it
                ' without a lookup while AccountId stays unchanged.
                Me._account = New AccountInfo(dr, "Account")
                Me._creation = dr.GetDateTimeUtc("CreationDate")
                Me._lastedit = dr.GetDateTimeUtc("LastEditDate")
                Me._LeadSourceID = dr.GetGuid("LeadSourceID")
                Me._LeadSourceOther = dr.GetString("LeadSourceOther")

                Me._middleName = dr.GetString("MiddleName")
                Me._suffixName = dr.GetString("SuffixName")
                ' Null dates become ZeroDate, the same value the setters store for invalid dates.
                If dr.IsDBNull("Birthday") Then
                    Me._birthday = BizUtils.ZeroDate
                Else
                    Me._birthday = dr.GetDateTime("Birthday")
                End If
                If dr.IsDBNull("Anniversary") Then
                    Me._anniversary = BizUtils.ZeroDate
                Else
                    Me._anniversary = dr.GetDateTime("Anniversary")
                End If

                Me._rowConventionID = dr.GetInt32("RowConventionID")
                Me._country = dr.GetString("Country")
                If TAccounts.SUPPORTS_COUNTRYNAME Then
                    Me._countryName = dr.GetString("CountryName")
                End If
                ' Each flag is read on its own, and a failed read leaves its previous value, so a
                ' missing column does not stop the fetch.
                If TContacts.SUPPORTS_OPTOUT Then
                    Try
                        Me._info.OptOutFromMassMail = dr.GetBoolean("OptOutFromMassMail")
                    Catch

                    End Try
                    Try
                        Me._info.IsPrimaryContact = dr.GetBoolean("IsPrimaryContact")
                    Catch

                    End Try
                End If
                ' Form id and name prefix are read only when the database supports form ids;
                ' otherwise they keep their previous values.
                If DatabaseHelper.SUPPORTS_FORMID Then
                    Me._info.FormID = dr.GetGuid("FormID")
                    Me._info.PrefixName = dr.GetString("PrefixName")
                End If
                If TLeads.Supported Then
                    Me._info.LeadID = dr.GetGuid("LeadID")
                End If
                FetchExtendedFields(dr, extFields)
            End If
        End If
        MarkOld(True)
    End Sub

    Private Property _country() As String
        Get
            Return Me._info.Country
        End Get
        Set(ByVal value As String)
            Me._info.Country = value
        End Set
    End Property


    Private Property _countryName() As String
        Get
            Return Me._info.CountryName
        End Get
        Set(ByVal value As String)
            Me._info.CountryName = value
        End Set
    End Property


    ''' <summary>
    ''' Also announces CountryName, which is looked up from the code; the address coordinate
    ''' receives the code even when it did not change.
    ''' </summary>
    Public Property Country() As String
        Get
            Return _country
        End Get
        Set(ByVal Value As String)
            If Value <> _country Then
                Me._country = Value
                Me.PropertyHasChanged("Country")
                Me.PropertyHasChanged("CountryName")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(Value))
            If addressCoord IsNot Nothing Then addressCoord.Country = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets code and name through their own setters only when either differs after Nz; the address
    ''' coordinate then receives the whole info, created only when the info is not empty.
    ''' </summary>
    Public Property CountryInfo() As CountryInfo
        Get
            Return New CountryInfo() With {.Code = Me.Country, .Name = Me.CountryName}
        End Get
        Set(ByVal value As CountryInfo)
            If Nz(Me.Country) <> Nz(value.Code) OrElse Nz(Me.CountryName) <> Nz(value.Name) Then
                Me.Country = value.Code
                Me.CountryName = value.Name
            End If
            Dim addressCoord = Me.GetAddressCoord(Not value.IsEmpty)
            If addressCoord IsNot Nothing Then addressCoord.CountryInfo = value
        End Set
    End Property

    Public Property OptOutFromMassMail() As Boolean
        Get
            Return _info.OptOutFromMassMail
        End Get
        Set(ByVal Value As Boolean)
            If _info.OptOutFromMassMail <> Value Then
                _info.OptOutFromMassMail = Value
                Me.PropertyHasChanged("OptOutFromMassMail")
            End If

        End Set
    End Property

    Public Property PrefixName() As String
        Get
            Return _info.PrefixName
        End Get
        Set(ByVal Value As String)
            If _info.PrefixName <> Value Then
                _info.PrefixName = Value
                Me.PropertyHasChanged("PrefixName")
            End If
        End Set
    End Property

    Public Property FormID() As Guid
        Get
            Return Me._info.FormID
        End Get
        Set(ByVal value As System.Guid)
            If Me._info.FormID <> value Then
                Me._info.FormID = value
                Me.PropertyHasChanged("FormID")
            End If
        End Set
    End Property

    Public ReadOnly Property LeadID() As System.Guid Implements ILeadSubObject.LeadID
        Get
            Return Me._info.LeadID
        End Get
    End Property

    Public Property IsPrimaryContact() As Boolean
        Get
            Return _info.IsPrimaryContact
        End Get
        Set(ByVal Value As Boolean)
            If _info.IsPrimaryContact <> Value Then
                _info.IsPrimaryContact = Value
                Me.PropertyHasChanged("IsPrimaryContact")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resolved through the global cache from the code and the stored name; the setter compares
    ''' against this resolved name, so assigning the name the cache already gives stores nothing.
    ''' </summary>
    Public Property CountryName() As String
        Get
            Return GlobalCache.Instance.GetCountryName(_country, _countryName)
        End Get
        Set(ByVal Value As String)
            If Value <> Me.CountryName Then
                _countryName = Value
                Me.PropertyHasChanged("CountryName")
            End If
            Dim addressCoord = Me.GetAddressCoord(Not String.IsNullOrEmpty(Value))
            If addressCoord IsNot Nothing Then addressCoord.CountryName = Value
        End Set
    End Property
    Private Shared Function FetchTasks(ByVal contactID As Guid) As Tasks
        Return FetchTasks(contactID, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' An empty id gives an empty list without a query. Rows are filtered by the current user's
    ''' contact and user id lists, and attachments are loaded only for full reads.
    ''' </summary>
    Private Shared Function FetchTasks(ByVal contactID As Guid, ByVal getRecords As FillRecordParameters) As Tasks
        If contactID = Guid.Empty Then Return New Tasks(Nothing)
        Dim result As Tasks
        Dim contactUserList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim userIdList = DatabaseHelper.GetUserIdList(ConnectionManager.UserId)

        Using dr As New SafeExclusiveDataReader(TTasks.SelectAllByContact(contactID, [Guid].Empty, [Guid].Empty, [Guid].Empty, getRecords))
            result = WellaBex.BusinessLayer.Tasks.GetTasks(dr, contactUserList, userIdList, True, getRecords)
        End Using
        If getRecords.Mode = GetRecordsMode.Full Then
            result.EnsureAttachments()
        End If

        Return result
    End Function
    ''' <summary>
    ''' Shows the contact's own owner or, when it has none, the account's owner; an unknown user or
    ''' a missing account gives an empty string. Only the contact owner's info is cached in _owner,
    ''' which OwnerId clears when it changes.
    ''' </summary>
    Public ReadOnly Property Owner() As String
        Get
            If _ownerID.Equals(Guid.Empty) Then
                Dim acc = EnsureAccount()
                If acc IsNot Nothing AndAlso Not acc.OwnerId.Equals(Guid.Empty) Then
                    Dim usr = UserInfo.GetUserInfoFromCache(acc.OwnerId)
                    If usr IsNot Nothing Then
                        Return usr.FullName
                    End If
                End If
                Return ""
            Else
                If _owner Is Nothing Then
                    _owner = UserInfo.GetUserInfoFromCache(_ownerID)
                End If
                If _owner Is Nothing Then Return "" Else Return _owner.FullName
            End If

        End Get
    End Property
    Private Shared Function FetchNotes(ByVal contactID As Guid) As ContactNotes
        Return FetchNotes(contactID, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' Attaches the available crypto keys before reading; an empty id returns an empty note set
    ''' that still carries the keys.
    ''' </summary>
    Private Shared Function FetchNotes(ByVal contactID As Guid, ByVal fillRecords As FillRecordParameters) As ContactNotes

        Dim dataKeys As CryptoKeyCollection = GlobalCache.Instance.GetAvailableCryptoKeys()
        Dim result As New ContactNotes(contactID)
        result.CryptoKeys = dataKeys
        If contactID <> Guid.Empty Then
            Using dr = New SafeExclusiveDataReader(TContactNotes.SelectAllByContact(contactID, fillRecords))
                result.Init(contactID, True)
                result.Fetch(dr, fillRecords)
            End Using
        End If
        Return result
    End Function

    Private Shared Function FetchActivities(ByVal contactID As Guid) As Activities
        Return FetchActivities(contactID, FillRecordParameters.Full)
    End Function

    Private Shared Function FetchActivities(ByVal contactID As Guid, ByVal fillRecord As FillRecordParameters) As Activities
        If contactID = Guid.Empty Then Return New Activities(Nothing, True)

        Dim result As Activities
        ' A cross-thread lock is held around both the read and the attachment load.
        Using DatabaseHelper.Instance.LockCrossThreads
            Using dr = New SafeExclusiveDataReader(TActivities.SelectAllByContact(contactID, [Guid].Empty, [Guid].Empty, fillRecord))
                result = WellaBex.BusinessLayer.Activities.GetActivities(dr, fillRecord)
            End Using
            If fillRecord.FillRecord Then
                result.EnsureAttachments()
            End If
        End Using
        Return result
    End Function

    Private Shared Function FetchAttachments(ByVal contactID As Guid) As Attachments

        ' An empty id yields an empty attachment set tied to a moniker for that id, without a
        ' query.
        If contactID = Guid.Empty Then Return Attachments.NewAttachments(New ContactMoniker(contactID))
        Dim result As Attachments
        Using dr = New SafeExclusiveDataReader(TAttachments.SelectAllByContact(contactID))
            Dim contact = New ContactMoniker(contactID)
            result = WellaBex.BusinessLayer.Attachments.GetAttachments(contact, dr)
        End Using
        Return result
    End Function
    ''' <summary>
    ''' An empty id leaves the object attachment set empty without reading the database.
    ''' </summary>
    Private Shared Function FetchObjectAttachments(ByVal contactID As Guid) As ObjectAttachments
        Dim result As New ObjectAttachments(contactID, ObjectTypeID.ContactID)
        If contactID <> Guid.Empty Then result.FetchFromDatabase()
        Return result
    End Function

    Private Shared Function FetchContactTypes(ByVal contactID As Guid) As ContactContactTypes

        If contactID = Guid.Empty Then Return New ContactContactTypes(Nothing)
        Dim result As ContactContactTypes
        Using dr = New SafeExclusiveDataReader(TContactTypes.SelectAllForContact(contactID))
            result = ContactContactTypes.GetContactContactTypes(dr)
        End Using
        Return result
    End Function

    Private Shared Function FetchContactProducts(ByVal contactID As Guid) As ContactContactProducts

        If contactID = Guid.Empty Then Return New ContactContactProducts(Nothing)
        Dim result As ContactContactProducts
        Using dr = New SafeExclusiveDataReader(TContactProducts.SelectForContact(contactID))
            result = ContactContactProducts.GetContactContactProducts(dr)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Reads the types of many contacts in one query and returns an array aligned with contactIDs;
    ''' column 1 holds the contact id and column 0 the type id. Contacts with no rows get a new
    ''' empty collection. Example: ids [A, B] with rows (t1, A) and (t2, A) give [{t1, t2}, empty].
    ''' </summary>
    Public Shared Function FetchContactTypes(ByVal contactIDs() As Guid) As ContactContactTypes()
        If contactIDs Is Nothing OrElse contactIDs.Length = 0 Then Return New ContactContactTypes() {}
        Dim result(contactIDs.Length - 1) As ContactContactTypes
        Dim types As New Dictionary(Of Guid, List(Of ContactContactType))

        ' The query is skipped when every id is empty, leaving each entry an empty collection.
        If Not (contactIDs Is Nothing) And contactIDs.Any(Function(c) c <> Guid.Empty) Then
            Using dr = New SafeExclusiveDataReader(TContactTypes.SelectAllWithContacts(contactIDs))

                While dr.Read
                    Dim contactID = dr.GetGuid(1)
                    Dim result1 As List(Of ContactContactType)
                    If types.ContainsKey(contactID) Then
                        result1 = types(contactID)
                    Else
                        result1 = New List(Of ContactContactType)
                        types.Add(contactID, result1)
                    End If
                    result1.Add(ContactContactType.NewContactContactType(dr.GetGuid(0), True))
                End While
            End Using
        End If

        For i As Integer = 0 To contactIDs.Length - 1
            Dim cid As Guid = contactIDs(i)
            If types.ContainsKey(cid) Then
                result(i) = New ContactContactTypes(types(cid))
            Else
                result(i) = ContactContactTypes.NewContactContactTypes
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Same as the batch FetchContactTypes for products, except that the query runs even when every
    ''' id is empty.
    ''' </summary>
    Public Shared Function FetchContactProducts(ByVal contactIDs() As Guid) As ContactContactProducts()

        If contactIDs Is Nothing OrElse contactIDs.Length = 0 Then Return New ContactContactProducts() {}
        Dim result(contactIDs.Length - 1) As ContactContactProducts
        Dim types As New Dictionary(Of Guid, List(Of ContactContactProduct))

        Using dr = New SafeExclusiveDataReader(TContactProducts.SelectAllWithContacts(contactIDs))
            While dr.Read
                Dim contactID = dr.GetGuid(1)
                Dim result1 As List(Of ContactContactProduct)
                If types.ContainsKey(contactID) Then
                    result1 = types(contactID)
                Else
                    result1 = New List(Of ContactContactProduct)
                    types.Add(contactID, result1)
                End If
                result1.Add(ContactContactProduct.NewContactContactProduct(dr.GetGuid(0), True))
            End While
        End Using

        For i As Integer = 0 To contactIDs.Length - 1
            Dim cid As Guid = contactIDs(i)
            If types.ContainsKey(cid) Then
                result(i) = New ContactContactProducts(types(cid))
            Else
                result(i) = ContactContactProducts.NewContactContactProducts
            End If
        Next

        Return result
    End Function


    Private Shared Function FetchOptionDatas(ByVal contactID As Guid) As ContactOptionDatas

        If contactID = Guid.Empty Then Return New ContactOptionDatas(Nothing)
        Dim result As ContactOptionDatas
        Using dr = New SafeExclusiveDataReader(TContactOptionData.SelectForContact(contactID))
            result = ContactOptionDatas.GetContactOptionDatas(dr)
        End Using

        Return result
    End Function

    Private Shared Function FetchRelationships(ByVal contactID As Guid) As Relationships
        Return WellaBex.BusinessLayer.Relationships.FetchFromDatabase(contactID, ObjectTypeID.ContactID, False)
    End Function

    ''' <summary>
    ''' Native mode reads the extended columns of the Contacts table; otherwise values come from the
    ''' separate detail data table. Both build one value set over the current field list.
    ''' </summary>
    Private Shared Function FetchDetailDatas(ByVal contactid As Guid) As ContactDetailDatas
        Dim fieldInfos = GlobalCache.Instance.GetContactDetailFieldList
        If ConnectionManager.CustomFieldsNative Then

            Return New ContactDetailDatas(fieldInfos, DatabaseHelper.Instance.ReadExtendedFields("Contacts", contactid, fieldInfos), contactid)
        Else
            Using dr = New SafeExclusiveDataReader(TContactDetailData.SelectForContact(contactid))
                Return ContactDetailDatas.GetContactDetailDatas(dr, contactid, fieldInfos)
            End Using
        End If
    End Function

    ''' <summary>
    ''' The details of each contact, aligned by index with contactIDs (as ContactBatchLoader needs).
    ''' </summary>
    Private Shared Function FetchDetailDatas(ByVal contactIDs() As Guid) As ContactDetailDatas()
        Return contactIDs.Select(Function(id) FetchDetailDatas(id)).ToArray()
    End Function

    ''' <summary>
    ''' Starts from an empty value for every current detail field, imports only the source's
    ''' non-empty values whose field is still in the list, then replaces this contact's types and
    ''' products with the source's ids.
    ''' </summary>
    Protected Overrides Sub CloneDetailsFrom(ByVal source As Contact)
        If source Is Nothing Then Throw New ArgumentNullException("source")
        Dim details = [Enumerable].ToArray(Of ContactDetailData)([Enumerable].Select(Of ContactDetailFieldInfo, ContactDetailData)([Enumerable].Cast(Of ContactDetailFieldInfo)(GlobalCache.Instance.GetContactDetailFieldList()), Function(x As ContactDetailFieldInfo) New ContactDetailData(Me.ContactId, x)))
        source.EnsureLoadInSync()
        If source.DetailDatas IsNot Nothing Then
            For Each sourceDetailData In source.DetailDatas
                If sourceDetailData IsNot Nothing AndAlso sourceDetailData.Value.HasNonEmptyValue Then
                    Dim detailData = details.FirstOrDefault(Function(x) x.FieldId = sourceDetailData.FieldId)
                    If detailData IsNot Nothing Then
                        detailData.ImportValue(sourceDetailData.Value)
                    End If
                End If
            Next
        End If
        Me._detailDatas = New ContactDetailDatas(details)
        ' Loads types and products first so the Clear calls act on loaded collections before the
        ' source ids are assigned.
        Me.EnsureLoadInSync()
        Me.ContactTypes1.Clear()
        Me.ContactTypes2.Clear()
        If source.ContactTypes1 IsNot Nothing Then
            For Each ct In source.ContactTypes1
                If ct IsNot Nothing Then
                    Me.ContactTypes1.Assign(ct.ContactTypeId)
                End If
            Next
        End If
        If source.ContactTypes2 IsNot Nothing Then
            For Each ct In source.ContactTypes2
                If ct IsNot Nothing Then
                    Me.ContactTypes2.Assign(ct.ContactProductId)
                End If
            Next
        End If
    End Sub

    Private Shared Function FetchTabDatas(ByVal contactID As Guid) As ContactTabDatas
        If contactID = Guid.Empty Then Return New ContactTabDatas(Nothing)
        Dim result As ContactTabDatas
        Using dr = New SafeExclusiveDataReader(WellaBex.DataLayer.TContactTabsData.SelectForObject(contactID))
            result = ContactTabDatas.GetContactTabDatas(dr)
        End Using
        Return result
    End Function

    Private Shared Function FetchActionPlans(ByVal contactID As Guid) As ActionPlans
        If contactID = Guid.Empty Then Return New ActionPlans(Nothing, True)
        Dim result As ActionPlans
        Dim userList = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Using dr = New SafeExclusiveDataReader(TActionPlans.SelectAllByContact(contactID))
            result = WellaBex.BusinessLayer.ActionPlans.GetActionPlans(dr, userList)
        End Using
        Return result
    End Function

    Private Shared Function FetchOpportunities(ByVal contactID As Guid) As Opportunities
        Return FetchOpportunities(contactID, FillRecordParameters.Full)
    End Function

    ''' <summary>
    ''' Rows are filtered by the current user's account and contact id lists and read with the
    ''' opportunity extended fields; fillMode chooses between full rows and existence checks.
    ''' </summary>
    Private Shared Function FetchOpportunities(ByVal contactID As Guid, ByVal fillMode As FillRecordParameters) As Opportunities
        If contactID = Guid.Empty Then Return New Opportunities(Nothing, True)

        Dim result As Opportunities
        Dim AccountList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        Dim extFields() = WellaBex.BusinessLayer.Opportunities.GetOpportunitiesExtFieldNames
        Using dr As New SafeExclusiveDataReader(TOpportunities.SelectAllByContact(contactID, Nothing, fillMode))
            result = WellaBex.BusinessLayer.Opportunities.GetOpportunities(dr, AccountList, contactList, extFields, fillMode)
        End Using
        Return result
    End Function

    Private Shared Function FetchSales(ByVal contactID As Guid) As Sales
        Return FetchSales(contactID, FillRecordParameters.Full)
    End Function


    ''' <summary>
    ''' Sales are read through the order search with this contact as the only filter.
    ''' </summary>
    Private Shared Function FetchSales(ByVal contactID As Guid, ByVal recordMode As FillRecordParameters) As Sales
        If contactID = Guid.Empty Then Return New Sales(Nothing, True)

        Dim extfields = WellaBex.BusinessLayer.Sales.GetSalesExtFieldNames
        Dim accList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim result As Sales
        Dim search As New OrderSearchCriteria With {.contacts = New Guid() {contactID}}
        Using dr As New SafeExclusiveDataReader(TOrders.SelectAll(Nothing, search, recordMode))
            result = WellaBex.BusinessLayer.Sales.GetSales(dr, accList, contactList, extfields, recordMode)
        End Using
        Return result
    End Function

    Private Shared Function FetchQuotations(ByVal contactID As Guid) As Quotations
        Return FetchQuotations(contactID, FillRecordParameters.Full)
    End Function

    Private Shared Function FetchQuotations(ByVal contactID As Guid, ByVal fillRecord As FillRecordParameters) As Quotations

        If contactID = Guid.Empty Then Return New Quotations(Nothing, True)

        Dim result As Quotations
        Dim AccountList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim contactList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)


        Dim extFields() = WellaBex.BusinessLayer.Quotations.GetQuotationsExtFieldNames()
        Using dr As New SafeExclusiveDataReader(TQuotations.SelectAllByContactId(contactID, Nothing, fillRecord))
            result = WellaBex.BusinessLayer.Quotations.GetQuotations(dr, AccountList, contactList, extFields, fillRecord)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' A contact with neither owner nor account gets the current user as owner; one with an account
    ''' keeps an empty owner and shows the account's owner through Owner.
    ''' </summary>
    Private Sub ValidateOwner()
        If Me.OwnerId = Guid.Empty AndAlso Me.AccountId = Guid.Empty Then
            Me.OwnerId = ConnectionManager.UserId
        End If
    End Sub

    ''' <summary>
    ''' Builds the data-layer record from _info; in native mode the Outlook flag, kept in an
    ''' extended field, is copied onto it as well.
    ''' </summary>
    Private Function GetContactData() As TContacts

        Dim result As New TContacts
        _info.FillParameters(result)
        If ConnectionManager.CustomFieldsNative Then
            result.SyncToOutlook = Me.SyncToOutlookInner
        End If
        Return result
    End Function

    ''' <summary>
    ''' Saves a new contact: does nothing when IsSaving returns Nothing, otherwise stamps, sets the
    ''' owner, inserts the row and takes the id the insert produced. Children are saved only after
    ''' the row exists, then the contact list cache and the user's account and contact id lists are
    ''' refreshed.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Using saving = Me.IsSaving
            If saving Is Nothing Then Return
            Me.SolidifyUpdate(False)
            ValidateOwner()
            Dim contactData As TContacts = Me.GetContactData
            Dim ex As Exception = Nothing
            Try
                contactData.Insert(Me)
                Me._contactId = contactData.ContactId
                GCF.LogService.LogInformation("Inserted contact {0}", Me.FullName)
            Catch ex1 As Exception
                ex = ex1
                Throw
            End Try
            ' Reached only after a successful insert, since a failure is rethrown before this
            ' line.
            Me.OnSaved(Me, ex, Nothing)
            Me.UpdateChildren(True)

            GlobalCache.Instance.ResetContactList()
            ConnectionManager.UpdateUserAccountIdContactIdLists()
        End Using
    End Sub

    Friend Overloads Sub Insert(ByVal account As Account)
        Me._accountId = account.AccountId
        Me.SaveObject()
    End Sub

    ''' <summary>
    ''' Writes the contact row only when the object itself is dirty, but always saves children and
    ''' resets the contact list, so a change limited to notes or types still reaches the database.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Using saving = Me.IsSaving
            If saving Is Nothing Then Return
            Me.SolidifyUpdate(False)
            ValidateOwner()
            If MyBase.IsDirty Then
                Dim contactData As TContacts = Me.GetContactData
                Dim ex As Exception = Nothing
                Try
                    contactData.Update(Me)
                Catch ex1 As Exception
                    Throw
                End Try
                Me.OnSaved(Me, ex, Nothing)
            End If
            Me.UpdateChildren(False)
            GlobalCache.Instance.ResetContactList()
        End Using
    End Sub

    ''' <summary>
    ''' Used when the owning account saves: takes its id, runs the update directly and marks the
    ''' contact old.
    ''' </summary>
    Friend Overloads Sub Update(ByVal account As Account)
        Me._accountId = account.AccountId
        DataPortal_Update()
        Me.MarkOld(True)
    End Sub

    ''' <summary>
    ''' Saves a child collection. When the caller passes False, items are scanned first and the flag
    ''' set True if any item is still loading or dirty, so UpdateChildren can refetch afterwards;
    ''' passing Nothing skips the scan.
    ''' </summary>
    Private Sub UpdateChild(ByVal col As IUpdateableChild(Of Contact), ByRef needRefetch As Boolean?)
        If col IsNot Nothing Then
            If needRefetch.HasValue AndAlso Not needRefetch.Value AndAlso TypeOf col Is IEnumerable Then
                For Each temp In CType(col, System.Collections.IEnumerable)
                    If temp IsNot Nothing AndAlso TypeOf temp Is IDetailData Then
                        If CType(temp, IDetailData).IsLoading Then
                            needRefetch = True
                            Exit For
                        End If
                    End If
                    If TypeOf temp Is Csla.Core.BusinessBase Then
                        Dim bo = CType(temp, Csla.Core.BusinessBase)
                        If bo.IsDirty Then
                            needRefetch = True
                            Exit For
                        End If
                    End If
                Next
            End If
            col.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same as UpdateChild for collections saved through IClaritySaveable.SaveObject instead of
    ''' Update(Me).
    ''' </summary>
    Private Sub UpdateChildCollection(ByVal col As IClaritySaveable, ByRef needRefetch As Boolean?)
        If col IsNot Nothing Then
            If needRefetch.HasValue AndAlso Not needRefetch.Value AndAlso TypeOf col Is IEnumerable Then
                For Each temp In CType(col, System.Collections.IEnumerable)
                    If temp IsNot Nothing AndAlso TypeOf temp Is IDetailData Then
                        If CType(temp, IDetailData).IsLoading Then
                            needRefetch = True
                            Exit For
                        End If
                    End If
                    If TypeOf temp Is Csla.Core.BusinessBase Then
                        Dim bo = CType(temp, Csla.Core.BusinessBase)
                        If bo.IsDirty Then
                            needRefetch = True
                            Exit For
                        End If
                    End If
                Next
            End If
            col.SaveObject()
        End If
    End Sub

    ''' <summary>
    ''' Saves every loaded child in a fixed order, coordinates last inside a scope that allows
    ''' deleting coordinate rows, then registers the contact with the batch accumulator. Only types,
    ''' products and non-native detail values are scanned for the refetch flag.
    ''' </summary>
    Private Sub UpdateChildren(ByVal isInsert As Boolean)
        _lastedit = Date.Now
        'if there are collections that were loaded in edit transaction - then just force refetch
        Dim needRefetch As Boolean? = False
        Me.UpdateChildCollection(Me._notes.DataIfInitialized, Nothing)

        Me.UpdateChild(Me._activities.DataIfInitialized, Nothing)

        Me.UpdateChild(Me._attachments.DataIfInitialized, Nothing)
        Me.UpdateChild(Me._tasks.DataIfInitialized, Nothing)

        UpdateChild(Me._contactTypes.DataIfInitialized, needRefetch)
        UpdateChild(Me._contactProducts.DataIfInitialized, needRefetch)
        Me.UpdateChild(Me._actionPlans.DataIfInitialized, Nothing)

        Me.UpdateChild(Me._optionDatas.DataIfInitialized, Nothing)
        Me.UpdateChild(Me._tabDatas.DataIfInitialized, Nothing)
        'does not have to worry about IDetailDatas state because they are implementing IUpdateableChild<Contact>.IsDirty - which will compare with loaded data
        'save details on entire collection
        Dim onInsert = isInsert
        ' In native mode details live in the contact's extension table, so they are only marked
        ' saved here and the accumulator is told this is not an insert.
        If ConnectionManager.CustomFieldsNative Then
            UpdateExtensionTable("Contacts", "ContactId")
            onInsert = False
            If Me._detailDatas IsNot Nothing Then
                Me._detailDatas.MarkAsSaved()
            End If
        ElseIf Me._detailDatas IsNot Nothing Then
            UpdateChild(Me._detailDatas, needRefetch)
        End If
        Me.UpdateChild(Me._opportunities.DataIfInitialized, Nothing)
        Me.UpdateChild(Me._quotations.DataIfInitialized, Nothing)
        If Me._coords IsNot Nothing Then
            Using ConnectionManager.GetAllowDeleteScope("Coords")
                Me._coords.SaveObject()
            End Using
        End If
        ConnectionManager.BatchAccumulator.RegisterUpdateContact(Me._contactId, onInsert)
        ' Interactive saves always refresh; non-interactive inserts never do; non-interactive
        ' updates refresh only when a scan found loading or dirty items.
        Dim needRefetchf As Boolean? = If(Not Me.IsInteractive, If(isInsert, New Boolean?(False), needRefetch), New Boolean?(True))

        'need to be sure that new/updated collection items are ok
        If needRefetchf.GetValueOrDefault Then
            ' Non-native mode reloads the extended fields from the saved collections and announces
            ' ReflectedDetailDatas.
            If Not ConnectionManager.CustomFieldsNative Then
                Me.FetchExtendedFields(Me.GetExtendedFields(False))
                MyBase.PropertyHasChanged("ReflectedDetailDatas")
            End If
            ConnectionManager.BatchAccumulator.Refresh(Me)

        End If
    End Sub

    ''' <summary>
    ''' Loads products and types synchronously and exposes each non-empty list as one type-list
    ''' field, enabled when any entry is; detail values follow, loaded when forceLoad is True and
    ''' otherwise included only if already present.
    ''' </summary>
    Protected Overrides Function GetExtendedFields(ByVal forceLoad As Boolean) As IEnumerable(Of CommonData.IExtendedField)
        Dim sourceList As New List(Of CommonData.IExtendedField)
        Me._contactProducts.EnsureLoadInSync()
        Me._contactTypes.EnsureLoadInSync()
        Dim types = Me._contactProducts.Data
        If types IsNot Nothing AndAlso types.Any Then
            sourceList.Add(New TypeListExtendedField(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS, SnapshotHelperBase(Of ContactsSnapshotHelper).GetFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS), types, types.Any(Function(x) x.Enabled)))
        End If

        Dim types1 = Me._contactTypes.Data
        If types1 IsNot Nothing AndAlso types1.Any Then
            sourceList.Add(New TypeListExtendedField(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES, SnapshotHelperBase(Of ContactsSnapshotHelper).GetFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES), types1, types1.Any(Function(x) x.Enabled)))
        End If


        If forceLoad Then
            sourceList.AddRange(Me.DetailDatas)
        ElseIf Me._detailDatas IsNot Nothing Then
            sourceList.AddRange(Me._detailDatas)
        End If
        Return sourceList
    End Function


    ''' <summary>
    ''' Deletes by id with the contact delete arguments, then invalidates the cached entry and the
    ''' contact list.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(Me._contactId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        TContacts.Delete(criteria.ContactId, Settings.DelArgs(ObjectTypeID.ContactID))
        GlobalCache.InvalidateCache(Me, ObjectUpdateMode.Deleted)
        GlobalCache.Instance.ResetContactList()
    End Sub

    ''' <summary>
    ''' A contact never saved has nothing to delete; after deletion it is marked new, so a later
    ''' save inserts it again.
    ''' </summary>
    Friend Overloads Sub DeleteSelf(ByVal account As Account)
        If IsNew Then Return
        DataPortal_DeleteSelf()

        MarkNew()
    End Sub

    Friend Overloads Sub DeleteSelf(ByVal contactList As Contacts)
        If IsNew Then Return
        DataPortal_DeleteSelf()

        MarkNew()
    End Sub

    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

    Public Overloads Overrides Function ToString() As String
        Return FullName
    End Function

    Public ReadOnly Property Text() As String
        Get
            Return Me.ToString()
        End Get
    End Property
    Public ReadOnly Property Value() As Object
        Get
            Return Me
        End Get
    End Property

    Public Function GetId() As Guid
        Return Me._contactId
    End Function

    Public Sub UpdateMeetings()
        Me._tasks.Refetch(True)
    End Sub

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return Me.ContactId
        End Get
    End Property

    Private ReadOnly Property NameDataFirstName() As String Implements WellaBex.BusinessLayer.IContactNameData.FirstName
        Get
            Return Me.FirstName
        End Get
    End Property

    Private ReadOnly Property NameDataLastName() As String Implements WellaBex.BusinessLayer.IContactNameData.LastName
        Get
            Return Me.LastName
        End Get
    End Property

    Private ReadOnly Property Prefix() As String Implements WellaBex.BusinessLayer.IContactNameData.Prefix
        Get
            Return Me.PrefixName
        End Get
    End Property

    ''' <summary>
    ''' Reading builds a snapshot of the address properties; setting assigns each part through its
    ''' setter, so limits, notifications and coordinate copies apply to each, with the country set
    ''' last.
    ''' </summary>
    Public Property DefaultAddress As ContactAddress Implements IHasDefaultAddress.DefaultAddress
        Get
            Dim result As New WellaBex.BusinessLayer.ContactAddress
            result.Address1 = Me.Line1
            result.Address2 = Me.Line2
            result.City = Me.City
            result.CountryInfo = Me.CountryInfo
            result.State = Me.State
            result.Zip = Me.ZipCode
            Return result
        End Get
        Set(ByVal value As ContactAddress)
            Me.Line1 = value.Address1
            Me.Line2 = value.Address2
            Me.City = value.City
            Me.State = value.State
            Me.ZipCode = value.Zip
            Me.CountryInfo = value.CountryInfo
        End Set
    End Property


#End Region

    Public ReadOnly Property ObjectTypeId As CommonData.ObjectTypeID Implements IObjectMoniker.ObjectTypeId
        Get
            Return ObjectTypeID.ContactID
        End Get
    End Property


    ''' <summary>
    ''' Loads types and products, then returns the detail values, creating or fetching them if
    ''' absent.
    ''' </summary>
    Private ReadOnly Property CustomFields As IEnumerable(Of ILegacyDetailData) Implements IContactInfo.CustomFields
        Get
            Me.EnsureLoadInSync()
            Return DetailDatas.Cast(Of ILegacyDetailData)()
        End Get
    End Property

    Private Function GetAllObjectNotes() As IEnumerable(Of IObjectNote) Implements INoteContainer.GetAllNotes
        Return GetAllNotesInner()
    End Function

    ''' <summary>
    ''' The most recent note by its date; Nothing when the contact has none.
    ''' </summary>
    Private Function GetLastNote() As IObjectNote Implements INoteContainer.GetLastNote
        Return GetAllObjectNotes().OrderByDescending(Function(note) note.NoteDate).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Sets the account with IsNew deciding whether account values are forced in.
    ''' </summary>
    Public Sub SetAccountAndContact(ByVal accountId As Guid, ByVal contactId As Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
        Me.SetAccount(accountId, Nothing)
    End Sub
End Class
