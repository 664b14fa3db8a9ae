using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// An Outlook contact as exchanged with the sync worker; the fields are those of the Outlook contact item.
    /// </summary>
    [DataContract(Name = "OutlookContactInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class OutlookContactInfo : OutlookItemBase
    {
        [DataMember]
        public string AssistantTelephoneNumber { get; set; }

        [DataMember]
        public NullableDate Birthday { get; set; }

        [DataMember]
        public string Body { get; set; }

        [DataMember]
        public string BusinessAddress { get; set; }

        [DataMember]
        public string BusinessAddressCity { get; set; }

        [DataMember]
        public string BusinessAddressCountry { get; set; }

        [DataMember]
        public string BusinessAddressPostalCode { get; set; }

        [DataMember]
        public string BusinessAddressState { get; set; }

        [DataMember]
        public string BusinessAddressStreet { get; set; }

        [DataMember]
        public string BusinessFaxNumber { get; set; }

        [DataMember]
        public string BusinessTelephoneNumber { get; set; }

        [DataMember]
        public string CompanyName { get; set; }

        [DataMember]
        public string Email1Address { get; set; }

        [DataMember]
        public string Email2Address { get; set; }

        [DataMember]
        public string Email3Address { get; set; }

        [DataMember]
        public string Email1AddressType { get; set; }

        [DataMember]
        public string Email2AddressType { get; set; }

        [DataMember]
        public string Email3AddressType { get; set; }

        [DataMember]
        public string FileAs { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string FullName { get; set; }

        [DataMember]
        public string Home2TelephoneNumber { get; set; }

        [DataMember]
        public string HomeAddress { get; set; }

        [DataMember]
        public string HomeAddressCity { get; set; }

        [DataMember]
        public string HomeAddressCountry { get; set; }

        [DataMember]
        public string HomeAddressPostalCode { get; set; }

        [DataMember]
        public string HomeAddressState { get; set; }

        [DataMember]
        public string HomeAddressStreet { get; set; }

        [DataMember]
        public string HomeTelephoneNumber { get; set; }

        [DataMember]
        public string JobTitle { get; set; }

        [DataMember]
        public bool? Journal { get; set; }

        [DataMember]
        public string Language { get; set; }

        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string MailingAddress { get; set; }

        [DataMember]
        public string MailingAddressCity { get; set; }

        [DataMember]
        public string MailingAddressCountry { get; set; }

        [DataMember]
        public string MailingAddressPostalCode { get; set; }

        [DataMember]
        public string MailingAddressPostOfficeBox { get; set; }

        [DataMember]
        public string MailingAddressState { get; set; }

        [DataMember]
        public string MailingAddressStreet { get; set; }

        [DataMember]
        public string MailingFaxNumber { get; set; }

        [DataMember]
        public string MailingTelephoneNumber { get; set; }

        [DataMember]
        public string ManagerName { get; set; }

        [DataMember]
        public string MessageClass { get; set; }

        [DataMember]
        public string MiddleName { get; set; }

        [DataMember]
        public string Mileage { get; set; }

        [DataMember]
        public string MobileTelephoneNumber { get; set; }

        [DataMember]
        public string NetMeetingAlias { get; set; }

        [DataMember]
        public string NetMeetingServer { get; set; }

        [DataMember]
        public string NickName { get; set; }

        [DataMember]
        public bool? NoAging { get; set; }

        [DataMember]
        public string OfficeLocation { get; set; }

        [DataMember]
        public string OrganizationalIDNumber { get; set; }

        [DataMember]
        public string OtherAddress { get; set; }

        [DataMember]
        public string OtherAddressCity { get; set; }

        [DataMember]
        public string OtherAddressCountry { get; set; }

        [DataMember]
        public string OtherAddressPostalCode { get; set; }

        [DataMember]
        public string OtherAddressPostOfficeBox { get; set; }

        [DataMember]
        public string OtherAddressState { get; set; }

        [DataMember]
        public string OtherAddressStreet { get; set; }

        [DataMember]
        public string OtherFaxNumber { get; set; }

        [DataMember]
        public string OtherTelephoneNumber { get; set; }

        [DataMember]
        public string PagerNumber { get; set; }

        [DataMember]
        public string PersonalHomePage { get; set; }

        [DataMember]
        public string PrimaryTelephoneNumber { get; set; }

        [DataMember]
        public string Profession { get; set; }

        [DataMember]
        public string RadioTelephoneNumber { get; set; }

        [DataMember]
        public string ReferredBy { get; set; }

        [DataMember]
        public bool? ReminderOverrideDefault { get; set; }

        [DataMember]
        public bool? ReminderPlaySound { get; set; }

        [DataMember]
        public bool? ReminderSet { get; set; }

        [DataMember]
        public string ReminderSoundFile { get; set; }

        [DataMember]
        public NullableDate ReminderTime { get; set; }

        [DataMember]
        public string RTFBody { get; set; }

        [DataMember]
        public MailingAddressType? SelectedMailingAddress { get; set; }

        [DataMember]
        public Sensitivity? Sensitivity { get; set; }

        [DataMember]
        public string Spouse { get; set; }

        [DataMember]
        public string Subject { get; set; }

        [DataMember]
        public string Suffix { get; set; }

        [DataMember]
        public NullableDate TaskCompletedDate { get; set; }

        [DataMember]
        public NullableDate TaskDueDate { get; set; }

        [DataMember]
        public NullableDate TaskStartDate { get; set; }

        [DataMember]
        public string TaskSubject { get; set; }

        [DataMember]
        public string TelexNumber { get; set; }

        [DataMember]
        public string Title { get; set; }

        [DataMember]
        public NullableDate ToDoTaskOrdinal { get; set; }

        [DataMember]
        public string TTYTDDTelephoneNumber { get; set; }

        [DataMember]
        public bool? UnRead { get; set; }

        [DataMember]
        public string User1 { get; set; }

        [DataMember]
        public string User2 { get; set; }

        [DataMember]
        public string User3 { get; set; }

        [DataMember]
        public string User4 { get; set; }

        [DataMember]
        public string UserCertificate { get; set; }

        [DataMember]
        public string WebPage { get; set; }

        [DataMember]
        public string YomiCompanyName { get; set; }

        [DataMember]
        public string YomiFirstName { get; set; }

        [DataMember]
        public string YomiLastName { get; set; }

        public override string ObjectName
        {
            get { return FullName; }
        }
    }
}
