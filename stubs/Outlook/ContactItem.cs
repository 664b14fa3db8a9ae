// Stand-in for an Outlook contact (ContactItem) of the store stand-in; it also implements WellaBex's own _ContactItem view.
// Properties are the item's MAPI properties by name; an unset date reads as Outlook's "none" (1 Jan 4501).
using System;
using Redemption.Store;
using WellaBex.Integration.Outlook.ComImport;

namespace Microsoft.Office.Interop.Outlook
{
    public class ContactItem : OutlookItem, _ContactItem
    {
        internal ContactItem(NameSpace session, MapiItemData data) : base(session, data)
        {
        }

        public override int Class { get { return 40; } }

        public string Account { get { return Get<string>("Account"); } set { Set("Account", value); } }
        public DateTime Anniversary { get { return GetOr("Anniversary", NoDate); } set { Set("Anniversary", value); } }
        public string AssistantName { get { return Get<string>("AssistantName"); } set { Set("AssistantName", value); } }
        public string AssistantTelephoneNumber { get { return Get<string>("AssistantTelephoneNumber"); } set { Set("AssistantTelephoneNumber", value); } }
        public bool AutoResolvedWinner { get { return Get<bool>("AutoResolvedWinner"); } }
        public string BillingInformation { get { return Get<string>("BillingInformation"); } set { Set("BillingInformation", value); } }
        public DateTime Birthday { get { return GetOr("Birthday", NoDate); } set { Set("Birthday", value); } }
        public string Business2TelephoneNumber { get { return Get<string>("Business2TelephoneNumber"); } set { Set("Business2TelephoneNumber", value); } }
        public string BusinessAddress { get { return Get<string>("BusinessAddress"); } set { Set("BusinessAddress", value); } }
        public string BusinessAddressCity { get { return Get<string>("BusinessAddressCity"); } set { Set("BusinessAddressCity", value); } }
        public string BusinessAddressCountry { get { return Get<string>("BusinessAddressCountry"); } set { Set("BusinessAddressCountry", value); } }
        public string BusinessAddressPostalCode { get { return Get<string>("BusinessAddressPostalCode"); } set { Set("BusinessAddressPostalCode", value); } }
        public string BusinessAddressPostOfficeBox { get { return Get<string>("BusinessAddressPostOfficeBox"); } set { Set("BusinessAddressPostOfficeBox", value); } }
        public string BusinessAddressState { get { return Get<string>("BusinessAddressState"); } set { Set("BusinessAddressState", value); } }
        public string BusinessAddressStreet { get { return Get<string>("BusinessAddressStreet"); } set { Set("BusinessAddressStreet", value); } }
        public string BusinessCardLayoutXml { get { return Get<string>("BusinessCardLayoutXml"); } set { Set("BusinessCardLayoutXml", value); } }
        public string BusinessFaxNumber { get { return Get<string>("BusinessFaxNumber"); } set { Set("BusinessFaxNumber", value); } }
        public string BusinessHomePage { get { return Get<string>("BusinessHomePage"); } set { Set("BusinessHomePage", value); } }
        public string BusinessTelephoneNumber { get { return Get<string>("BusinessTelephoneNumber"); } set { Set("BusinessTelephoneNumber", value); } }
        public string CallbackTelephoneNumber { get { return Get<string>("CallbackTelephoneNumber"); } set { Set("CallbackTelephoneNumber", value); } }
        public string CarTelephoneNumber { get { return Get<string>("CarTelephoneNumber"); } set { Set("CarTelephoneNumber", value); } }
        public string Children { get { return Get<string>("Children"); } set { Set("Children", value); } }
        public string Companies { get { return Get<string>("Companies"); } set { Set("Companies", value); } }
        public string CompanyAndFullName { get { return Get<string>("CompanyAndFullName"); } }
        public string CompanyLastFirstNoSpace { get { return Get<string>("CompanyLastFirstNoSpace"); } }
        public string CompanyLastFirstSpaceOnly { get { return Get<string>("CompanyLastFirstSpaceOnly"); } }
        public string CompanyMainTelephoneNumber { get { return Get<string>("CompanyMainTelephoneNumber"); } set { Set("CompanyMainTelephoneNumber", value); } }
        public string CompanyName { get { return Get<string>("CompanyName"); } set { Set("CompanyName", value); } }
        public string ComputerNetworkName { get { return Get<string>("ComputerNetworkName"); } set { Set("ComputerNetworkName", value); } }
        public string ConversationID { get { return Get<string>("ConversationID"); } }
        public string ConversationIndex { get { return Get<string>("ConversationIndex"); } }
        public string ConversationTopic { get { return Get<string>("ConversationTopic"); } }
        public string CustomerID { get { return Get<string>("CustomerID"); } set { Set("CustomerID", value); } }
        public string Department { get { return Get<string>("Department"); } set { Set("Department", value); } }
        public string Email1Address { get { return Get<string>("Email1Address"); } set { Set("Email1Address", value); } }
        public string Email1AddressType { get { return Get<string>("Email1AddressType"); } set { Set("Email1AddressType", value); } }
        public string Email1DisplayName { get { return Get<string>("Email1DisplayName"); } set { Set("Email1DisplayName", value); } }
        public string Email1EntryID { get { return Get<string>("Email1EntryID"); } }
        public string Email2Address { get { return Get<string>("Email2Address"); } set { Set("Email2Address", value); } }
        public string Email2AddressType { get { return Get<string>("Email2AddressType"); } set { Set("Email2AddressType", value); } }
        public string Email2DisplayName { get { return Get<string>("Email2DisplayName"); } set { Set("Email2DisplayName", value); } }
        public string Email2EntryID { get { return Get<string>("Email2EntryID"); } }
        public string Email3Address { get { return Get<string>("Email3Address"); } set { Set("Email3Address", value); } }
        public string Email3AddressType { get { return Get<string>("Email3AddressType"); } set { Set("Email3AddressType", value); } }
        public string Email3DisplayName { get { return Get<string>("Email3DisplayName"); } set { Set("Email3DisplayName", value); } }
        public string Email3EntryID { get { return Get<string>("Email3EntryID"); } }
        public string FileAs { get { return Get<string>("FileAs"); } set { Set("FileAs", value); } }
        public string FirstName { get { return Get<string>("FirstName"); } set { Set("FirstName", value); } }
        public string FTPSite { get { return Get<string>("FTPSite"); } set { Set("FTPSite", value); } }
        public string FullName { get { return Get<string>("FullName"); } set { Set("FullName", value); } }
        public string FullNameAndCompany { get { return Get<string>("FullNameAndCompany"); } }
        public string GovernmentIDNumber { get { return Get<string>("GovernmentIDNumber"); } set { Set("GovernmentIDNumber", value); } }
        public bool HasPicture { get { return Get<bool>("HasPicture"); } }
        public string Hobby { get { return Get<string>("Hobby"); } set { Set("Hobby", value); } }
        public string Home2TelephoneNumber { get { return Get<string>("Home2TelephoneNumber"); } set { Set("Home2TelephoneNumber", value); } }
        public string HomeAddress { get { return Get<string>("HomeAddress"); } set { Set("HomeAddress", value); } }
        public string HomeAddressCity { get { return Get<string>("HomeAddressCity"); } set { Set("HomeAddressCity", value); } }
        public string HomeAddressCountry { get { return Get<string>("HomeAddressCountry"); } set { Set("HomeAddressCountry", value); } }
        public string HomeAddressPostalCode { get { return Get<string>("HomeAddressPostalCode"); } set { Set("HomeAddressPostalCode", value); } }
        public string HomeAddressPostOfficeBox { get { return Get<string>("HomeAddressPostOfficeBox"); } set { Set("HomeAddressPostOfficeBox", value); } }
        public string HomeAddressState { get { return Get<string>("HomeAddressState"); } set { Set("HomeAddressState", value); } }
        public string HomeAddressStreet { get { return Get<string>("HomeAddressStreet"); } set { Set("HomeAddressStreet", value); } }
        public string HomeFaxNumber { get { return Get<string>("HomeFaxNumber"); } set { Set("HomeFaxNumber", value); } }
        public string HomeTelephoneNumber { get { return Get<string>("HomeTelephoneNumber"); } set { Set("HomeTelephoneNumber", value); } }
        public string IMAddress { get { return Get<string>("IMAddress"); } set { Set("IMAddress", value); } }
        public string Initials { get { return Get<string>("Initials"); } set { Set("Initials", value); } }
        public string InternetFreeBusyAddress { get { return Get<string>("InternetFreeBusyAddress"); } set { Set("InternetFreeBusyAddress", value); } }
        public bool IsConflict { get { return Get<bool>("IsConflict"); } }
        public string ISDNNumber { get { return Get<string>("ISDNNumber"); } set { Set("ISDNNumber", value); } }
        public bool IsMarkedAsTask { get { return Get<bool>("IsMarkedAsTask"); } }
        public string JobTitle { get { return Get<string>("JobTitle"); } set { Set("JobTitle", value); } }
        public bool Journal { get { return Get<bool>("Journal"); } set { Set("Journal", value); } }
        public string Language { get { return Get<string>("Language"); } set { Set("Language", value); } }
        public string LastFirstAndSuffix { get { return Get<string>("LastFirstAndSuffix"); } }
        public string LastFirstNoSpace { get { return Get<string>("LastFirstNoSpace"); } }
        public string LastFirstNoSpaceAndSuffix { get { return Get<string>("LastFirstNoSpaceAndSuffix"); } }
        public string LastFirstNoSpaceCompany { get { return Get<string>("LastFirstNoSpaceCompany"); } }
        public string LastFirstSpaceOnly { get { return Get<string>("LastFirstSpaceOnly"); } }
        public string LastFirstSpaceOnlyCompany { get { return Get<string>("LastFirstSpaceOnlyCompany"); } }
        public string LastName { get { return Get<string>("LastName"); } set { Set("LastName", value); } }
        public string LastNameAndFirstName { get { return Get<string>("LastNameAndFirstName"); } }
        public string MailingAddress { get { return Get<string>("MailingAddress"); } set { Set("MailingAddress", value); } }
        public string MailingAddressCity { get { return Get<string>("MailingAddressCity"); } set { Set("MailingAddressCity", value); } }
        public string MailingAddressCountry { get { return Get<string>("MailingAddressCountry"); } set { Set("MailingAddressCountry", value); } }
        public string MailingAddressPostalCode { get { return Get<string>("MailingAddressPostalCode"); } set { Set("MailingAddressPostalCode", value); } }
        public string MailingAddressPostOfficeBox { get { return Get<string>("MailingAddressPostOfficeBox"); } set { Set("MailingAddressPostOfficeBox", value); } }
        public string MailingAddressState { get { return Get<string>("MailingAddressState"); } set { Set("MailingAddressState", value); } }
        public string MailingAddressStreet { get { return Get<string>("MailingAddressStreet"); } set { Set("MailingAddressStreet", value); } }
        public string ManagerName { get { return Get<string>("ManagerName"); } set { Set("ManagerName", value); } }
        public object MAPIOBJECT { get { return MapiData.Get("MAPIOBJECT"); } }
        public string MiddleName { get { return Get<string>("MiddleName"); } set { Set("MiddleName", value); } }
        public string Mileage { get { return Get<string>("Mileage"); } set { Set("Mileage", value); } }
        public string MobileTelephoneNumber { get { return Get<string>("MobileTelephoneNumber"); } set { Set("MobileTelephoneNumber", value); } }
        public string NetMeetingAlias { get { return Get<string>("NetMeetingAlias"); } set { Set("NetMeetingAlias", value); } }
        public string NetMeetingServer { get { return Get<string>("NetMeetingServer"); } set { Set("NetMeetingServer", value); } }
        public string NickName { get { return Get<string>("NickName"); } set { Set("NickName", value); } }
        public bool NoAging { get { return Get<bool>("NoAging"); } set { Set("NoAging", value); } }
        public string OfficeLocation { get { return Get<string>("OfficeLocation"); } set { Set("OfficeLocation", value); } }
        public string OrganizationalIDNumber { get { return Get<string>("OrganizationalIDNumber"); } set { Set("OrganizationalIDNumber", value); } }
        public string OtherAddress { get { return Get<string>("OtherAddress"); } set { Set("OtherAddress", value); } }
        public string OtherAddressCity { get { return Get<string>("OtherAddressCity"); } set { Set("OtherAddressCity", value); } }
        public string OtherAddressCountry { get { return Get<string>("OtherAddressCountry"); } set { Set("OtherAddressCountry", value); } }
        public string OtherAddressPostalCode { get { return Get<string>("OtherAddressPostalCode"); } set { Set("OtherAddressPostalCode", value); } }
        public string OtherAddressPostOfficeBox { get { return Get<string>("OtherAddressPostOfficeBox"); } set { Set("OtherAddressPostOfficeBox", value); } }
        public string OtherAddressState { get { return Get<string>("OtherAddressState"); } set { Set("OtherAddressState", value); } }
        public string OtherAddressStreet { get { return Get<string>("OtherAddressStreet"); } set { Set("OtherAddressStreet", value); } }
        public string OtherFaxNumber { get { return Get<string>("OtherFaxNumber"); } set { Set("OtherFaxNumber", value); } }
        public string OtherTelephoneNumber { get { return Get<string>("OtherTelephoneNumber"); } set { Set("OtherTelephoneNumber", value); } }
        public int OutlookInternalVersion { get { return Get<int>("OutlookInternalVersion"); } }
        public string OutlookVersion { get { return Get<string>("OutlookVersion"); } }
        public string PagerNumber { get { return Get<string>("PagerNumber"); } set { Set("PagerNumber", value); } }
        public string PersonalHomePage { get { return Get<string>("PersonalHomePage"); } set { Set("PersonalHomePage", value); } }
        public string PrimaryTelephoneNumber { get { return Get<string>("PrimaryTelephoneNumber"); } set { Set("PrimaryTelephoneNumber", value); } }
        public string Profession { get { return Get<string>("Profession"); } set { Set("Profession", value); } }
        public string RadioTelephoneNumber { get { return Get<string>("RadioTelephoneNumber"); } set { Set("RadioTelephoneNumber", value); } }
        public string ReferredBy { get { return Get<string>("ReferredBy"); } set { Set("ReferredBy", value); } }
        public bool ReminderOverrideDefault { get { return Get<bool>("ReminderOverrideDefault"); } set { Set("ReminderOverrideDefault", value); } }
        public bool ReminderPlaySound { get { return Get<bool>("ReminderPlaySound"); } set { Set("ReminderPlaySound", value); } }
        public bool ReminderSet { get { return Get<bool>("ReminderSet"); } set { Set("ReminderSet", value); } }
        public string ReminderSoundFile { get { return Get<string>("ReminderSoundFile"); } set { Set("ReminderSoundFile", value); } }
        public DateTime ReminderTime { get { return GetOr("ReminderTime", NoDate); } set { Set("ReminderTime", value); } }
        public object RTFBody { get { return MapiData.Get("RTFBody"); } set { Set("RTFBody", value); } }
        public int SelectedMailingAddress { get { return Get<int>("SelectedMailingAddress"); } set { Set("SelectedMailingAddress", value); } }
        public int Size { get { return Get<int>("Size"); } }
        public string Spouse { get { return Get<string>("Spouse"); } set { Set("Spouse", value); } }
        public string Suffix { get { return Get<string>("Suffix"); } set { Set("Suffix", value); } }
        public DateTime TaskCompletedDate { get { return GetOr("TaskCompletedDate", NoDate); } set { Set("TaskCompletedDate", value); } }
        public DateTime TaskDueDate { get { return GetOr("TaskDueDate", NoDate); } set { Set("TaskDueDate", value); } }
        public DateTime TaskStartDate { get { return GetOr("TaskStartDate", NoDate); } set { Set("TaskStartDate", value); } }
        public string TaskSubject { get { return Get<string>("TaskSubject"); } set { Set("TaskSubject", value); } }
        public string TelexNumber { get { return Get<string>("TelexNumber"); } set { Set("TelexNumber", value); } }
        public string Title { get { return Get<string>("Title"); } set { Set("Title", value); } }
        public DateTime ToDoTaskOrdinal { get { return GetOr("ToDoTaskOrdinal", NoDate); } set { Set("ToDoTaskOrdinal", value); } }
        public string TTYTDDTelephoneNumber { get { return Get<string>("TTYTDDTelephoneNumber"); } set { Set("TTYTDDTelephoneNumber", value); } }
        public bool UnRead { get { return Get<bool>("UnRead"); } set { Set("UnRead", value); } }
        public string User1 { get { return Get<string>("User1"); } set { Set("User1", value); } }
        public string User2 { get { return Get<string>("User2"); } set { Set("User2", value); } }
        public string User3 { get { return Get<string>("User3"); } set { Set("User3", value); } }
        public string User4 { get { return Get<string>("User4"); } set { Set("User4", value); } }
        public string UserCertificate { get { return Get<string>("UserCertificate"); } set { Set("UserCertificate", value); } }
        public string WebPage { get { return Get<string>("WebPage"); } set { Set("WebPage", value); } }
        public string YomiCompanyName { get { return Get<string>("YomiCompanyName"); } set { Set("YomiCompanyName", value); } }
        public string YomiFirstName { get { return Get<string>("YomiFirstName"); } set { Set("YomiFirstName", value); } }
        public string YomiLastName { get { return Get<string>("YomiLastName"); } set { Set("YomiLastName", value); } }
    }
}
