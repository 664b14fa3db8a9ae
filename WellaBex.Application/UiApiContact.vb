' Serializable contact snapshot for the UI API that can be read from GlobalCache and written back.
' FetchContact fills only the Contact moniker and fields for a skeleton, and a full fetch adds
' account, owner, phones, salutation, title and email. Update applies the snapshot to the cached
' contact as a partial change and saves it once at the end, so a value left empty keeps the stored
' one.
Imports System.Runtime.Serialization
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData


<Serializable, DataContract>
Public Structure UiApiContact : Implements IHasId

    <DataMember>
    Public Property Contact As UiApiActiveObjectMoniker
    <DataMember>
    Public Property Account As UiApiActiveObjectMoniker

    <DataMember>
    Public Property Salutation As String
    <DataMember>
    Public Property Title As String
    <DataMember>
    Public Property Mobile As String
    <DataMember>
    Public Property Phone As String
    <DataMember>
    Public Property PhoneExt As String

    <DataMember>
    Public Property Email As String
    <DataMember>
    Public Property Owner As UiApiActiveObjectMoniker

    <DataMember>
    Public Property Fields As UiApiField()

    Public Sub Update()
        Update(Nothing)
    End Sub

    ''' <summary>
    ''' Null strings and empty Guid ids leave stored values alone, and Email is not written back. A
    ''' snapshot with only Phone set and no Fields changes just the phone. When restrictCustomFields
    ''' is given, only fields whose definition id is in the set are applied.
    ''' </summary>
    Public Sub Update(restrictCustomFields As HashSet(Of Guid))
        Dim activeContact = GlobalCache.Instance.FetchActiveContact(Me.Id, False)
        If activeContact Is Nothing Then Throw New InvalidOperationException(String.Format("Contact {0} not found", Me.Id))

        ' Comparing a Guid with Nothing compares it with Guid.Empty, so an unset Account keeps the
        ' current link.
        If Me.Account.ObjectID <> Nothing Then activeContact.AccountId = Me.Account.ObjectID
        If Me.Salutation IsNot Nothing Then activeContact.Salutation = Me.Salutation
        If Me.Title IsNot Nothing Then activeContact.Title = Me.Title
        If Me.Mobile IsNot Nothing Then activeContact.Mobile = Me.Mobile
        If Me.Phone IsNot Nothing Then activeContact.Phone = Me.Phone
        If Me.PhoneExt IsNot Nothing Then activeContact.PhoneExt = Me.PhoneExt

        If Me.Owner.ObjectID <> Nothing Then
            ' An owner id equal to the stored one passes; a different one throws before
            ' SaveObject, so nothing from this call is saved.
            If Me.Owner.ObjectID <> activeContact.OwnerID Then Throw New NotImplementedException("Changing owner is not currently supported")
        End If

        If Me.Fields IsNot Nothing Then
            For Each f In Me.Fields
                If restrictCustomFields IsNot Nothing AndAlso Not restrictCustomFields.Contains(f.FieldDef.ObjectID) Then Continue For
                ' Only fields that carry a value are written; the rest stay unchanged.
                If f.HasValue Then
                    Dim detail = activeContact.DetailDatas.GetItem(f.FieldDef.ObjectID)
                    ' An unknown field definition also aborts before the save.
                    If detail Is Nothing Then Throw New InvalidOperationException(String.Format("Field {0} not found for Contact {1}", f.FieldDef.ObjectID, Me.Id))
                    detail.ImportValue(f)
                End If
            Next
        End If

        activeContact.SaveObject()
    End Sub

#Region " Factory "

    Public Shared Function FetchContactSkeleton(ByVal id As Guid) As UiApiContact
        Return FetchContact(id, False)
    End Function

    Public Shared Function FetchContactFull(ByVal id As Guid) As UiApiContact
        Return FetchContact(id, True)
    End Function

    Private Shared Function FetchContact(ByVal id As Guid, ByVal isFull As Boolean) As UiApiContact
        Dim apiContact As New UiApiContact
        Dim activeContact = GlobalCache.Instance.FetchActiveContact(id, False)

        apiContact.Contact = UiApiActiveObjectMoniker.Parse(activeContact)

        If isFull Then
            ' The account and owner monikers are built from the contact's own ids with the
            ' explicit object types AccountID and UserID.
            apiContact.Account = New UiApiActiveObjectMoniker With {
                .ObjectID = activeContact.AccountId,
                .ObjectTypeID = ObjectTypeID.AccountID,
                .ObjectName = activeContact.AccName
            }
            apiContact.Email = activeContact.Email
            apiContact.Mobile = activeContact.Mobile
            apiContact.Owner = New UiApiActiveObjectMoniker With {
                .ObjectID = activeContact.OwnerID,
                .ObjectTypeID = ObjectTypeID.UserID,
                .ObjectName = activeContact.Owner
            }
            apiContact.Phone = activeContact.Phone
            apiContact.PhoneExt = activeContact.PhoneExt
            apiContact.Salutation = activeContact.Salutation
            apiContact.Title = activeContact.Title
        End If

        ' Fields is filled after Contact because ToFields receives apiContact.Id, which reads
        ' Contact.ObjectID.
        apiContact.Fields = activeContact.DetailDatas.ToFields(apiContact.Id, isFull)

        Return apiContact
    End Function

#End Region

    ''' <summary>
    ''' Update looks the contact up by this id, so the Contact moniker must be set.
    ''' </summary>
    Public ReadOnly Property Id As System.Guid Implements IHasId.Id
        Get
            Return Contact.ObjectID
        End Get
    End Property

End Structure
