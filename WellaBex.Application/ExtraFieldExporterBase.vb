' Supplies extra export columns and their values for exported objects. ConvertExtraField first
' asks the overridable ConvertExtraFieldInner, and if that gives Nothing it reads a public
' instance property by reflection: from a PropertyInfo stored in the column's Tag, or else by a
' case-insensitive match of the column key against the property name. Shared helpers build column
' lists: fixed note columns, one column per enabled named object of a type, and per-object address
' columns whose keys encode prefix:id:suffix. The matching converters (IsNoteField with
' ConvertNoteField, and GetExtraField) map those keys back to values. Note values are produced
' only when the ReportExportInfo lists the field name.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports System.Reflection

Partial Public Class ExtraFieldExporterBase
    Implements IExtraFieldExporter

#Region "Note related stuff"
    ''' <summary>
    ''' These captions are also the column keys, so IsNoteField and ConvertNoteField match on these
    ''' exact strings; renaming one changes both the header and the lookup.
    ''' </summary>
    Private Const FieldLastNoteDate As String = "Last Note Created"
    Private Const FieldLastNoteOwner As String = "Last Note Owner"
    Private Const FieldLastNoteText As String = "Last Note Text"
    Private Const FieldAllNotes As String = "All Notes"

    ''' <summary>
    ''' Yields the note columns in a fixed order, each typed String and using the same string for
    ''' caption and key, with the remaining arguments identical for every column.
    ''' </summary>
    Protected Shared Iterator Function GetNotesFields() As IEnumerable(Of GridColumnData)
        Dim caption As String

        caption = FieldLastNoteDate
        Yield GridColumnData.Create(caption, caption, GetType(String), False, -2, True)

        caption = FieldLastNoteOwner
        Yield GridColumnData.Create(caption, caption, GetType(String), False, -2, True)

        caption = FieldLastNoteText
        Yield GridColumnData.Create(caption, caption, GetType(String), False, -2, True)

        caption = FieldAllNotes
        Yield GridColumnData.Create(caption, caption, GetType(String), False, -2, True)

    End Function

    ''' <summary>
    ''' True only when the column key equals one of the note captions above; every other key,
    ''' including address and named-object keys, gives False.
    ''' </summary>
    Protected Shared Function IsNoteField([field] As IGridColumnAdapter) As Boolean
        Dim caption As String

        caption = [field].Key
        Select Case caption
            Case FieldLastNoteDate
                Return True
            Case FieldLastNoteOwner
                Return True
            Case FieldLastNoteText
                Return True
            Case FieldAllNotes
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when the container is Nothing, the key is not a note field, the report's
    ''' AdvancedFields does not list that key, or the container has no last note.
    ''' </summary>
    Protected Shared Function ConvertNoteField(t As INoteContainer, [field] As IGridColumnAdapter, exportInfo As ReportExportInfo) As Object

        If t IsNot Nothing Then
            Dim caption As String

            caption = [field].Key
            'Add the Note info
            Select Case caption
                Case FieldLastNoteDate
                    ' The last note is fetched only when the report asked for this field.
                    If exportInfo.ContainsField(caption) Then
                        Dim note As IObjectNote
                        note = t.GetLastNote()
                        If note IsNot Nothing Then
                            Return note.NoteDate
                        End If
                    End If
                    Return Nothing
                Case FieldLastNoteOwner
                    If exportInfo.ContainsField(caption) Then
                        Dim note As IObjectNote
                        note = t.GetLastNote()
                        If note IsNot Nothing Then
                            Return GetOwner(note)
                        End If
                        ' If ContainsField is False, this case leaves the Select and reaches the
                        ' final Return Nothing, so the result is the same as in the date case.
                        Return Nothing
                    End If
                Case FieldLastNoteText
                    If exportInfo.ContainsField(caption) Then
                        Dim note As IObjectNote
                        note = t.GetLastNote()
                        If note IsNot Nothing Then
                            Return note.Note
                        End If
                        Return Nothing
                    End If
                Case FieldAllNotes
                    If exportInfo.ContainsField(caption) Then
                        ' Joins every note, newest first, each written as "owner: date" using the
                        ' current culture's general short date and time format, then the note text
                        ' on the next line, with a blank line between notes; a container with no
                        ' notes gives an empty string, not Nothing.
                        Return String.Join(Environment.NewLine & Environment.NewLine, t.GetAllNotes().OrderByDescending(Function(n) n.NoteDate).Select(Function(n) String.Format(Globalization.CultureInfo.CurrentCulture, "{0}: {1:g}{2}{3}", GetOwner(n), n.NoteDate, Environment.NewLine, n.Note)))
                    End If
                    Return Nothing
            End Select
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Resolution order: an empty OwnerId gives an empty string, a user found in GlobalCache gives
    ''' the full name, and an id not found there falls back to the GUID text.
    ''' </summary>
    Private Shared Function GetOwner(note As IObjectNote) As String
        If note.OwnerId <> Guid.Empty Then
            Dim user As UserInfo = GlobalCache.Instance.GetUserInfo(note.OwnerId)
            If user IsNot Nothing Then
                Return user.FullName
            Else
                Return note.OwnerId.ToString
            End If
        Else
            Return ""
        End If
    End Function

#End Region

#Region "IExtraFieldExporter implementation"


    ''' <summary>
    ''' Convert an extra field from the given object. Returns Nothing if the field is not convertible
    ''' </summary>
    ''' <param name="o">Object</param>
    ''' <param name="field">Field to convert</param>
    Protected Overridable Function ConvertExtraFieldInner(o As Object, [field] As IGridColumnAdapter, exportInfo As ReportExportInfo) As Object
        ' The base implementation handles nothing, so for the base class ConvertExtraField goes
        ' straight to reflection; subclasses override this to supply computed values.
        Return Nothing
    End Function

    Public Function ConvertExtraField(source As Object, [field] As IGridColumnAdapter, exportInfo As ReportExportInfo) As Object Implements IExtraFieldExporter.ConvertExtraField
        Dim value As Object
        ' Nothing means "not handled", so a subclass that wants a field to stay empty still gets
        ' the reflection fallback for it.
        value = ConvertExtraFieldInner(source, [field], exportInfo)
        If value IsNot Nothing Then
            Return value
        End If
        If source IsNot Nothing AndAlso [field] IsNot Nothing Then
            Dim pi As PropertyInfo = Nothing
            ' A PropertyInfo kept in the column's Tag avoids the name lookup; a Tag of any other
            ' type becomes Nothing through TryCast and the lookup by key runs instead.
            If [field].Tag IsNot Nothing Then
                pi = TryCast([field].Tag, PropertyInfo)
            End If

            If pi Is Nothing Then
                'Find the property
                pi = source.GetType().GetProperty([field].Key, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            End If
            If pi IsNot Nothing Then
                Return pi.GetValue(source, Nothing)
            End If
        End If
        ' Reached when source or field is Nothing or no matching public instance property exists.
        Return Nothing
    End Function

    ''' <summary>
    ''' The base class exposes no extra columns; subclasses can override this and return columns
    ''' from the shared builders below.
    ''' </summary>
    Public Overridable Function ExtraFields() As IEnumerable(Of GridColumnData) Implements IExtraFieldExporter.ExtraFields
        Return Enumerable.Empty(Of GridColumnData)()
    End Function

#End Region


    ''' <summary>
    ''' Enumerates the additional columns used for the given type. Returns Nothing if no found additional data for type
    ''' </summary>
    Private Shared Function GetExtraFieldObjects(typeId As ObjectTypeID) As IEnumerable(Of NamedObject)
        ' Keeps only non-Nothing, enabled named objects, sorted ascending by Order, so the
        ' generated columns follow that ordering; the filter runs lazily when the result is
        ' enumerated.
        Dim namedObjects As NamedObjects = BusinessLayer.GlobalCache.Instance.GetNamedObjects(typeId)
        Return namedObjects.Where(Function(x) x IsNot Nothing AndAlso x.Enabled).OrderBy(Function(x) x.Order)
    End Function

    ''' <summary>
    ''' Address and coordinate keys have the form prefix:id:suffix, and GetExtraField needs exactly
    ''' three parts after splitting on the separator.
    ''' </summary>
    Private Const Prefix_ExtendedAddress As String = "ExtendedAddress"
    Private Const Prefix_ExtendedCoord As String = "ExtendedCoord"
    Private Const Prefix_Separator As Char = ":"c
    Private Const Suffix_AddressFull As String = "Full"
    Private Const Suffix_AddressLine1 As String = "Line1"
    Private Const Suffix_AddressLine2 As String = "Line2"
    Private Const Suffix_AddressCity As String = "City"
    Private Const Suffix_AddressState As String = "State"
    Private Const Suffix_AddressCountry As String = "Country"
    Private Const Suffix_AddressZip As String = "Zip"

    ''' <summary>
    ''' Create the list of extra fields for coords addresses for the given type
    ''' </summary>
    Protected Shared Iterator Function ExtraFieldsAddress(typeId As ObjectTypeID) As IEnumerable(Of GridColumnData)
        Dim items As IEnumerable(Of NamedObject)

        items = GetExtraFieldObjects(typeId)
        If items IsNot Nothing Then
            For Each item In items
                Dim enabled As String
                enabled = item.Enabled
                ' The key is prefix:id:suffix, as GetExtraField reads it.
                Dim keyPrefix As String = Prefix_ExtendedAddress & Prefix_Separator & item.Id.ToString() & Prefix_Separator
                ' Each named object yields seven columns, all captioned with its Name and
                ' differing only in the key suffix; for an item whose Id is g, the keys run from
                ' ExtendedAddress:g:Full through ExtendedAddress:g:Zip.
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressFull, GetType(String), False, -2, enabled)
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressLine1, GetType(String), False, -2, enabled)
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressLine2, GetType(String), False, -2, enabled)
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressCity, GetType(String), False, -2, enabled)
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressState, GetType(String), False, -2, enabled)
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressCountry, GetType(String), False, -2, enabled)
                Yield GridColumnData.Create(item.Name, keyPrefix & Suffix_AddressZip, GetType(String), False, -2, enabled)
            Next
        End If
    End Function

    ''' <summary>
    ''' Create the list of common extra fields for the given type
    ''' </summary>
    Protected Shared Iterator Function ExtraFields(typeId As ObjectTypeID, caption As String) As IEnumerable(Of GridColumnData)
        Dim items As IEnumerable(Of NamedObject)

        items = GetExtraFieldObjects(typeId)
        If items IsNot Nothing Then
            For Each item As NamedObject In items
                Dim enabled As String
                enabled = item.Enabled
                Yield GridColumnData.Create(caption, item.Name, GetType(String), False, -2, enabled)
            Next
        End If
    End Function

    ''' <summary>
    ''' Decodes a column key back into a coordinate value. For example, "ExtendedAddress:" plus a
    ''' GUID plus ":City" returns that address's City, or "" if there is none.
    ''' </summary>
    Protected Shared Function GetExtraField(coords As Coords, [field] As IGridColumnAdapter) As Object
        Dim key As String
        Dim params As String()
        Dim id As Guid
        key = [field].Key
        params = key.Split(Prefix_Separator)
        ' The key must split into exactly three parts with a valid GUID in the middle, so a key
        ' containing extra separators is rejected and returns Nothing.
        If params.Length = 3 AndAlso Guid.TryParse(params(1), id) Then
            Select Case params(0)
                Case Prefix_ExtendedAddress
                    Dim addr As ContactAddress
                    addr = coords.GetCoordAddress(id)
                    Dim strValue As String
                    strValue = Nothing
                    ' An address without a value, or an unrecognized suffix, leaves strValue
                    ' Nothing, which is then turned into "", so address keys always return a
                    ' string.
                    If addr.HasValue Then
                        Select Case params(2)
                            Case Suffix_AddressFull
                                strValue = addr.ToString
                            Case Suffix_AddressLine1
                                strValue = addr.Address1
                            Case Suffix_AddressLine2
                                strValue = addr.Address2
                            Case Suffix_AddressCity
                                strValue = addr.City
                            Case Suffix_AddressState
                                strValue = addr.State
                            Case Suffix_AddressCountry
                                strValue = addr.Country
                            Case Suffix_AddressZip
                                strValue = addr.Zip
                        End Select
                    End If
                    If strValue Is Nothing Then
                        strValue = ""
                    End If
                    Return strValue
                ' Coordinate keys ignore the third part; only the GUID chooses the value, and a
                ' missing value becomes "".
                Case Prefix_ExtendedCoord
                    Dim strValue As String
                    strValue = coords.GetCoordValue(id)
                    If strValue Is Nothing Then
                        strValue = ""
                    End If
                    Return strValue
            End Select
        End If
        ' Nothing here means the key is malformed or has an unknown prefix, which callers can tell
        ' apart from an empty string for a known field with no data.
        Return Nothing
    End Function

End Class
