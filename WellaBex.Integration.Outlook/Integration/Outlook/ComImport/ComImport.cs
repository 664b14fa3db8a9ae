/*
 * Declares late-bound COM views of contact and task items, so managed code can read and write
 * their fields by casting a runtime callable wrapper to one of these interfaces. Both interfaces
 * are marked InterfaceIsIDispatch, so every property access or method call goes through
 * IDispatch::Invoke with the member's DispId rather than through vtable slots. Neither interface
 * holds state: all values live in the COM object behind the wrapper. A cast succeeds only when
 * that object answers QueryInterface for the interface's Guid.
 */
namespace WellaBex.Integration.Outlook.ComImport
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// AutomationProxy(true) has COM marshal this interface with the Automation (type-library)
    /// marshaler instead of a custom proxy and stub, which matters when the item object lives in
    /// another apartment or process.
    /// </summary>
    [ComImport, Guid("00063021-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [AutomationProxy(true)]
    public interface _ContactItem
    {
        /// <summary>
        /// Declaration order is free here because each member is found by its DispId, not by
        /// position. Reordering members is harmless. Changing a DispId sends the call to a
        /// different member, or makes it fail with a COMException if the object has no such id.
        /// </summary>
        [DispId(0x3a00)]
        string Account { get; set; }

        /// <summary>
        /// DateTime members are converted by the marshaler between DateTime and the OLE Automation
        /// date carried in the VARIANT, both when reading and when assigning.
        /// </summary>
        [DispId(0x3a41)]
        DateTime Anniversary { get; set; }

        [DispId(0x3a30)]
        string AssistantName { get; set; }

        [DispId(0x3a2e)]
        string AssistantTelephoneNumber { get; set; }

        /// <summary>
        /// A getter-only member like this can only be read from managed code; an assignment to it
        /// does not compile, so any change has to go through the COM object itself.
        /// </summary>
        [DispId(0xfaba)]
        bool AutoResolvedWinner { get; }

        [DispId(0x8535)]
        string BillingInformation { get; set; }

        [DispId(0x3a42)]
        DateTime Birthday { get; set; }

        [DispId(0x9100)]
        string Body { get; set; }

        [DispId(0x3a1b)]
        string Business2TelephoneNumber { get; set; }

        [DispId(0x801b)]
        string BusinessAddress { get; set; }

        [DispId(0x8046)]
        string BusinessAddressCity { get; set; }

        [DispId(0x8049)]
        string BusinessAddressCountry { get; set; }

        [DispId(0x8048)]
        string BusinessAddressPostalCode { get; set; }

        [DispId(0x804a)]
        string BusinessAddressPostOfficeBox { get; set; }

        [DispId(0x8047)]
        string BusinessAddressState { get; set; }

        [DispId(0x8045)]
        string BusinessAddressStreet { get; set; }

        [DispId(0xfc0d)]
        string BusinessCardLayoutXml { get; set; }

        [DispId(0x3a24)]
        string BusinessFaxNumber { get; set; }

        [DispId(0x3a51)]
        string BusinessHomePage { get; set; }

        [DispId(0x3a08)]
        string BusinessTelephoneNumber { get; set; }

        [DispId(0x3a02)]
        string CallbackTelephoneNumber { get; set; }

        [DispId(0x3a1e)]
        string CarTelephoneNumber { get; set; }

        [DispId(0x9001)]
        string Categories { get; set; }

        [DispId(0x800c)]
        string Children { get; set; }

        [DispId(0x853b)]
        string Companies { get; set; }

        /// <summary>
        /// This and the other composite name members below have no setter, so callers can read them
        /// but must write the separate name and company fields instead.
        /// </summary>
        [DispId(0x8018)]
        string CompanyAndFullName { get; }

        [DispId(0x8032)]
        string CompanyLastFirstNoSpace { get; }

        [DispId(0x8033)]
        string CompanyLastFirstSpaceOnly { get; }

        [DispId(0x3a57)]
        string CompanyMainTelephoneNumber { get; set; }

        [DispId(0x3a16)]
        string CompanyName { get; set; }

        [DispId(0x3a49)]
        string ComputerNetworkName { get; set; }

        [DispId(0xfc75)]
        string ConversationID { get; }

        [DispId(0xfac0)]
        string ConversationIndex { get; }

        [DispId(0x70)]
        string ConversationTopic { get; }

        [DispId(0x3007)]
        DateTime CreationTime { get; }

        [DispId(0x3a4a)]
        string CustomerID { get; set; }

        [DispId(0x3a18)]
        string Department { get; set; }

        [DispId(0x8083)]
        string Email1Address { get; set; }

        [DispId(0x8082)]
        string Email1AddressType { get; set; }

        [DispId(0x8080)]
        string Email1DisplayName { get; set; }

        /// <summary>
        /// The entry id is getter-only, while the address, address type and display name of the
        /// same slot are settable. Callers can write the three visible parts but never the id.
        /// </summary>
        [DispId(0x8085)]
        string Email1EntryID { get; }

        [DispId(0x8093)]
        string Email2Address { get; set; }

        [DispId(0x8092)]
        string Email2AddressType { get; set; }

        [DispId(0x8090)]
        string Email2DisplayName { get; set; }

        [DispId(0x8095)]
        string Email2EntryID { get; }

        [DispId(0x80a3)]
        string Email3Address { get; set; }

        [DispId(0x80a2)]
        string Email3AddressType { get; set; }

        [DispId(0x80a0)]
        string Email3DisplayName { get; set; }

        [DispId(0x80a5)]
        string Email3EntryID { get; }

        /// <summary>
        /// EntryID is read-only. Managed code can use it to identify the item but cannot assign it.
        /// </summary>
        [DispId(0xf01e)]
        string EntryID { get; }

        [DispId(0x8005)]
        string FileAs { get; set; }

        [DispId(0x3a06)]
        string FirstName { get; set; }

        [DispId(0x3a4c)]
        string FTPSite { get; set; }

        [DispId(0x3001)]
        string FullName { get; set; }

        [DispId(0x8019)]
        string FullNameAndCompany { get; }

        [DispId(0x3a07)]
        string GovernmentIDNumber { get; set; }

        [DispId(0xfabf)]
        bool HasPicture { get; }

        [DispId(0x3a43)]
        string Hobby { get; set; }

        [DispId(0x3a2f)]
        string Home2TelephoneNumber { get; set; }

        [DispId(0x801a)]
        string HomeAddress { get; set; }

        [DispId(0x3a59)]
        string HomeAddressCity { get; set; }

        [DispId(0x3a5a)]
        string HomeAddressCountry { get; set; }

        [DispId(0x3a5b)]
        string HomeAddressPostalCode { get; set; }

        [DispId(0x3a5e)]
        string HomeAddressPostOfficeBox { get; set; }

        [DispId(0x3a5c)]
        string HomeAddressState { get; set; }

        [DispId(0x3a5d)]
        string HomeAddressStreet { get; set; }

        [DispId(0x3a25)]
        string HomeFaxNumber { get; set; }

        [DispId(0x3a09)]
        string HomeTelephoneNumber { get; set; }

        [DispId(0x8062)]
        string IMAddress { get; set; }

        /// <summary>
        /// Exposed as a plain int rather than an enum. No range check happens on the managed side,
        /// so any int is passed through and only the COM object decides whether it is valid.
        /// </summary>
        [DispId(0x17)]
        int Importance { get; set; }

        [DispId(0x3a0a)]
        string Initials { get; set; }

        [DispId(0x80d8)]
        string InternetFreeBusyAddress { get; set; }

        [DispId(0xfaa4)]
        bool IsConflict { get; }

        [DispId(0x3a2d)]
        string ISDNNumber { get; set; }

        [DispId(0xfc0a)]
        bool IsMarkedAsTask { get; }

        [DispId(0x3a17)]
        string JobTitle { get; set; }

        [DispId(0x8025)]
        bool Journal { get; set; }

        [DispId(0x3a0c)]
        string Language { get; set; }

        [DispId(0x8036)]
        string LastFirstAndSuffix { get; }

        [DispId(0x8030)]
        string LastFirstNoSpace { get; }

        [DispId(0x8038)]
        string LastFirstNoSpaceAndSuffix { get; }

        [DispId(0x8034)]
        string LastFirstNoSpaceCompany { get; }

        [DispId(0x8031)]
        string LastFirstSpaceOnly { get; }

        [DispId(0x8035)]
        string LastFirstSpaceOnlyCompany { get; }

        [DispId(0x3008)]
        DateTime LastModificationTime { get; }

        [DispId(0x3a11)]
        string LastName { get; set; }

        [DispId(0x8017)]
        string LastNameAndFirstName { get; }

        [DispId(0x3a15)]
        string MailingAddress { get; set; }

        [DispId(0x3a27)]
        string MailingAddressCity { get; set; }

        [DispId(0x3a26)]
        string MailingAddressCountry { get; set; }

        [DispId(0x3a2a)]
        string MailingAddressPostalCode { get; set; }

        [DispId(0x3a2b)]
        string MailingAddressPostOfficeBox { get; set; }

        [DispId(0x3a28)]
        string MailingAddressState { get; set; }

        [DispId(0x3a29)]
        string MailingAddressStreet { get; set; }

        [DispId(0x3a4e)]
        string ManagerName { get; set; }

        /// <summary>
        /// Typed as object, so the caller gets whatever the marshaler builds from the returned
        /// VARIANT and must cast it itself. An interface pointer arrives as a runtime callable
        /// wrapper.
        /// </summary>
        [DispId(0xf100)]
        object MAPIOBJECT { get; }

        [DispId(0x1a)]
        string MessageClass { get; set; }

        [DispId(0x3a44)]
        string MiddleName { get; set; }

        [DispId(0x8534)]
        string Mileage { get; set; }

        [DispId(0x3a1c)]
        string MobileTelephoneNumber { get; set; }

        [DispId(0x805f)]
        string NetMeetingAlias { get; set; }

        [DispId(0x8060)]
        string NetMeetingServer { get; set; }

        [DispId(0x3a4f)]
        string NickName { get; set; }

        [DispId(0x850e)]
        bool NoAging { get; set; }

        [DispId(0x3a19)]
        string OfficeLocation { get; set; }

        [DispId(0x3a10)]
        string OrganizationalIDNumber { get; set; }

        [DispId(0x801c)]
        string OtherAddress { get; set; }

        [DispId(0x3a5f)]
        string OtherAddressCity { get; set; }

        [DispId(0x3a60)]
        string OtherAddressCountry { get; set; }

        [DispId(0x3a61)]
        string OtherAddressPostalCode { get; set; }

        [DispId(0x3a64)]
        string OtherAddressPostOfficeBox { get; set; }

        [DispId(0x3a62)]
        string OtherAddressState { get; set; }

        [DispId(0x3a63)]
        string OtherAddressStreet { get; set; }

        [DispId(0x3a23)]
        string OtherFaxNumber { get; set; }

        [DispId(0x3a1f)]
        string OtherTelephoneNumber { get; set; }

        [DispId(0x8552)]
        int OutlookInternalVersion { get; }

        [DispId(0x8554)]
        string OutlookVersion { get; }

        [DispId(0x3a21)]
        string PagerNumber { get; set; }

        /// <summary>
        /// Parent is also an untyped object. The caller must cast it or query it for a known
        /// interface before using any of its members.
        /// </summary>
        [DispId(0xf001)]
        object Parent { get; }

        [DispId(0x3a50)]
        string PersonalHomePage { get; set; }

        [DispId(0x3a1a)]
        string PrimaryTelephoneNumber { get; set; }

        [DispId(0x3a46)]
        string Profession { get; set; }

        [DispId(0x3a1d)]
        string RadioTelephoneNumber { get; set; }

        [DispId(0x3a47)]
        string ReferredBy { get; set; }

        [DispId(0x851c)]
        bool ReminderOverrideDefault { get; set; }

        [DispId(0x851e)]
        bool ReminderPlaySound { get; set; }

        [DispId(0x8503)]
        bool ReminderSet { get; set; }

        [DispId(0x851f)]
        string ReminderSoundFile { get; set; }

        [DispId(0x8502)]
        DateTime ReminderTime { get; set; }

        /// <summary>
        /// RTFBody is declared as object in both directions and passes as a VARIANT. The managed
        /// type of a value read or assigned depends on what the COM object returns or accepts, not
        /// on this declaration.
        /// </summary>
        [DispId(0xfc84)]
        object RTFBody { get; set; }

        [DispId(0xf0a3)]
        bool Saved { get; }

        /// <summary>
        /// Plain int with no managed-side validation, like Importance and Sensitivity, so the
        /// meaning of each number rests with the COM object.
        /// </summary>
        [DispId(0x8022)]
        int SelectedMailingAddress { get; set; }

        [DispId(0x36)]
        int Sensitivity { get; set; }

        /// <summary>
        /// Size is read-only and returned as a 32-bit int.
        /// </summary>
        [DispId(0xe08)]
        int Size { get; }

        [DispId(0x3a48)]
        string Spouse { get; set; }

        [DispId(0x37)]
        string Subject { get; set; }

        [DispId(0x3a05)]
        string Suffix { get; set; }

        /// <summary>
        /// The three Task date members use the same DispIds as DateCompleted (0x810f), DueDate
        /// (0x8105) and StartDate (0x8104) on _TaskItem. The same dispatch ids therefore serve both
        /// interfaces even though the member names differ.
        /// </summary>
        [DispId(0x810f)]
        DateTime TaskCompletedDate { get; set; }

        [DispId(0x8105)]
        DateTime TaskDueDate { get; set; }

        [DispId(0x8104)]
        DateTime TaskStartDate { get; set; }

        [DispId(0xfc1f)]
        string TaskSubject { get; set; }

        [DispId(0x3a2c)]
        string TelexNumber { get; set; }

        [DispId(0x3a45)]
        string Title { get; set; }

        [DispId(0x85a0)]
        DateTime ToDoTaskOrdinal { get; set; }

        [DispId(0x3a4b)]
        string TTYTDDTelephoneNumber { get; set; }

        [DispId(0xf01c)]
        bool UnRead { get; set; }

        [DispId(0x804f)]
        string User1 { get; set; }

        [DispId(0x8050)]
        string User2 { get; set; }

        [DispId(0x8051)]
        string User3 { get; set; }

        [DispId(0x8052)]
        string User4 { get; set; }

        [DispId(0x8016)]
        string UserCertificate { get; set; }

        [DispId(0x802b)]
        string WebPage { get; set; }

        [DispId(0x802e)]
        string YomiCompanyName { get; set; }

        [DispId(0x802c)]
        string YomiFirstName { get; set; }

        [DispId(0x802d)]
        string YomiLastName { get; set; }
    }

    /// <summary>
    /// Like _ContactItem this interface carries ComImport and a Guid, so the runtime can cast a
    /// client task object to it; it still dispatches through IDispatch by DispId.
    /// </summary>
    [ComImport, Guid("00063035-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [AutomationProxy(true)]
    public interface _TaskItem
    {
        /// <summary>
        /// ActualWork and TotalWork are plain ints, so any int reaches the COM object unchecked.
        /// </summary>
        [DispId(0x8110)]
        int ActualWork { get; set; }

        [DispId(0x8535)]
        string BillingInformation { get; set; }

        /// <summary>
        /// Body, Categories, Companies, BillingInformation, Mileage and several reminder members
        /// share their DispIds with _ContactItem. Code that copies these fields between the two
        /// item kinds addresses the same dispatch ids on both.
        /// </summary>
        [DispId(0x9100)]
        string Body { get; set; }

        [DispId(0x812b)]
        string CardData { get; set; }

        [DispId(0x9001)]
        string Categories { get; set; }

        [DispId(0x853b)]
        string Companies { get; set; }

        /// <summary>
        /// Complete is a settable bool in its own right, separate from the int PercentComplete and
        /// Status members below.
        /// </summary>
        [DispId(0x811c)]
        bool Complete { get; set; }

        [DispId(0x853c)]
        string ContactNames { get; set; }

        [DispId(0x853a)]
        string Contacts { get; set; }

        [DispId(0xfc75)]
        string ConversationID { get; }

        [DispId(0xfac0)]
        string ConversationIndex { get; }

        [DispId(0x70)]
        string ConversationTopic { get; }

        [DispId(0x3007)]
        DateTime CreationTime { get; }

        [DispId(0x810f)]
        DateTime DateCompleted { get; set; }

        [DispId(0x8105)]
        DateTime DueDate { get; set; }

        /// <summary>
        /// Methods are declared among the properties, which is fine for an IDispatch interface
        /// because calls bind by DispId. The returned pointer reaches managed code as a wrapper
        /// already typed _TaskItem, so the result needs no further cast.
        /// </summary>
        [DispId(0xf620)]
        _TaskItem Assign();

        /// <summary>
        /// Send takes no arguments and returns nothing, so any failure from the COM side surfaces
        /// only as a COMException.
        /// </summary>
        [DispId(0xf075)]
        void Send();

        [DispId(0x17)]
        int Importance { get; set; }

        [DispId(0x3fde)]
        int InternetCodepage { get; set; }

        [DispId(0x1a)]
        string MessageClass { get; set; }

        [DispId(0x8534)]
        string Mileage { get; set; }

        [DispId(0x850e)]
        bool NoAging { get; set; }

        [DispId(0x8123)]
        int Ordinal { get; set; }

        [DispId(0x811f)]
        string Owner { get; set; }

        [DispId(0xf001)]
        object Parent { get; }

        [DispId(0xf61f)]
        int PercentComplete { get; set; }

        [DispId(0x851c)]
        bool ReminderOverrideDefault { get; set; }

        [DispId(0x851e)]
        bool ReminderPlaySound { get; set; }

        [DispId(0x8503)]
        bool ReminderSet { get; set; }

        [DispId(0x851f)]
        string ReminderSoundFile { get; set; }

        [DispId(0x8502)]
        DateTime ReminderTime { get; set; }

        /// <summary>
        /// ResponseState is getter-only and returned as a plain int.
        /// </summary>
        [DispId(0xf623)]
        int ResponseState { get; }

        [DispId(0x8127)]
        string Role { get; set; }

        [DispId(0xfc84)]
        object RTFBody { get; set; }

        [DispId(0xf0a3)]
        bool Saved { get; }

        [DispId(0x812f)]
        string SchedulePlusPriority { get; set; }

        [DispId(0x36)]
        int Sensitivity { get; set; }

        [DispId(0x8104)]
        DateTime StartDate { get; set; }

        /// <summary>
        /// Status is a settable int with no enum mapping, so callers must pass numbers the COM
        /// object accepts.
        /// </summary>
        [DispId(0x8101)]
        int Status { get; set; }

        /// <summary>
        /// Both recipient lists are single strings rather than collections, so any splitting into
        /// separate recipients is left to the caller.
        /// </summary>
        [DispId(0xe02)]
        string StatusOnCompletionRecipients { get; set; }

        [DispId(0xe03)]
        string StatusUpdateRecipients { get; set; }

        [DispId(0x37)]
        string Subject { get; set; }

        [DispId(0x8103)]
        bool TeamTask { get; set; }

        [DispId(0x85a0)]
        DateTime ToDoTaskOrdinal { get; set; }

        [DispId(0x8111)]
        int TotalWork { get; set; }

        [DispId(0xf01c)]
        bool UnRead { get; set; }
    }
}
