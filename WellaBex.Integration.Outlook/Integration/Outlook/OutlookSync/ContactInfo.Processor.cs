/*
 * Wraps one OutlookContactInfo record, kept in the field v and also handed to the
 * OutlookItemBaseProcessor base constructor, and exposes its contact fields as DataContract
 * members. Nearly every property reads and writes the member of v with the same name and does no
 * conversion. Body alone alters a value: null, empty or whitespace-only text reads as null. Clone
 * builds a second processor around the result of the record's own Clone. ToString gives a one-line
 * label from the name and company, and IsMatch accepts every contact whatever date bounds it gets.
 * Many of the properties also carry EssentialField.
 */
using System;
using System.Runtime.Serialization;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// DataContractSerializer serializes only members tagged DataMember, so every contact property
    /// below carries that tag, and a new property needs it too to be carried along with the
    /// processor.
    /// </summary>
    [DataContract]
    public class OutlookContactInfoProcessor : OutlookItemBaseProcessor
    {
        /// <summary>
        /// This is the record that every property reads from and writes to. It is set once in the
        /// constructor and is readonly, so a processor never switches to another record, though the
        /// setters change the record's members.
        /// </summary>
        private readonly WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookContactInfo v;

        /// <summary>
        /// The parameterless constructor starts from a newly created, empty OutlookContactInfo, so
        /// each property first reads whatever default that type gives its member.
        /// </summary>
        public OutlookContactInfoProcessor() : this(new WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookContactInfo())
        {
        }

        /// <summary>
        /// The same info goes to the base constructor and into v, so base-class logic and these
        /// properties work on one record. This constructor makes no null check of its own.
        /// </summary>
        public OutlookContactInfoProcessor(OutlookContactInfo info) : base(info)
        {
            v = info;
        }

        /// <summary>
        /// This hands callers the record held in v, the one the property setters of this processor
        /// write into.
        /// </summary>
        public WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookContactInfo BaseItem
        {
            get { return v; }
        }

        public OutlookContactInfoProcessor Clone()
        {
            // Clone is called through the OutlookItemBase view of the record, and the result is
            // cast via object back to OutlookContactInfo, which throws InvalidCastException if it
            // is any other type. How deep the copy goes is up to that Clone.
            return new OutlookContactInfoProcessor((WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookContactInfo) (object) (((WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookItemBase) v)).Clone());
        }

        public override string ToString()
        {
            // string.Format writes null arguments as empty text, so FullName "A B" with
            // CompanyName null gives "Contact A B, company ".
            return string.Format("Contact {0}, company {1}", (object) FullName, (object) CompanyName);
        }

        public override bool IsMatch(DateTime? dateMin, DateTime? dateMax)
        {
            // Both bounds are ignored, so a contact matches every range, including both bounds
            // null or a minimum later than the maximum.
            return true;
        }

        /// <summary>
        /// Like most name, company, e-mail, telephone, business, home and mailing address
        /// properties, this one carries EssentialField. Birthday, Body, the Other address group and
        /// the mailing post office box do not.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string AssistantTelephoneNumber
        {
            get { return v.AssistantTelephoneNumber; }
            set { v.AssistantTelephoneNumber = value; }
        }

        /// <summary>
        /// The NullableDate is passed through as stored, with no conversion or range check.
        /// </summary>
        [DataMember]
        public NullableDate Birthday
        {
            get { return v.Birthday; }
            set { v.Birthday = value; }
        }

        [DataMember]
        public string Body
        {
            // Null, empty and whitespace-only bodies all read as null, so "  \r\n" gives null.
            // Serialization reads through this getter, so such a body is also written out as null.
            get { return !string.IsNullOrWhiteSpace(v.Body) ? v.Body : null; }
            // The setter stores the value unchanged, so a stored "   " reads back as null and does
            // not round-trip.
            set { v.Body = value; }
        }

        [DataMember]
        [EssentialField]
        public string BusinessAddress
        {
            get { return v.BusinessAddress; }
            set { v.BusinessAddress = value; }
        }

        [DataMember]
        [EssentialField]
        public string BusinessAddressCity
        {
            get { return v.BusinessAddressCity; }
            set { v.BusinessAddressCity = value; }
        }

        [DataMember]
        [EssentialField]
        public string BusinessAddressCountry
        {
            get { return v.BusinessAddressCountry; }
            set { v.BusinessAddressCountry = value; }
        }

        [DataMember]
        [EssentialField]
        public string BusinessAddressPostalCode
        {
            get { return v.BusinessAddressPostalCode; }
            set { v.BusinessAddressPostalCode = value; }
        }

        [DataMember]
        [EssentialField]
        public string BusinessAddressState
        {
            get { return v.BusinessAddressState; }
            set { v.BusinessAddressState = value; }
        }

        /// <summary>
        /// This setter assigns only v.BusinessAddressStreet, and nothing in this class keeps the
        /// separate street, city, state, postal code and country parts in step with
        /// BusinessAddress.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string BusinessAddressStreet
        {
            get { return v.BusinessAddressStreet; }
            set { v.BusinessAddressStreet = value; }
        }

        [DataMember]
        [EssentialField]
        public string BusinessFaxNumber
        {
            get { return v.BusinessFaxNumber; }
            set { v.BusinessFaxNumber = value; }
        }

        /// <summary>
        /// The business telephone and fax numbers are plain strings, with no format check or
        /// normalization in either direction.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string BusinessTelephoneNumber
        {
            get { return v.BusinessTelephoneNumber; }
            set { v.BusinessTelephoneNumber = value; }
        }

        [DataMember]
        [EssentialField]
        public string CompanyName
        {
            get { return v.CompanyName; }
            set { v.CompanyName = value; }
        }

        /// <summary>
        /// The three e-mail slots are independent members of the record. Nothing here checks
        /// address format or ties an address to its matching address-type property.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string Email1Address
        {
            get { return v.Email1Address; }
            set { v.Email1Address = value; }
        }

        [DataMember]
        [EssentialField]
        public string Email2Address
        {
            get { return v.Email2Address; }
            set { v.Email2Address = value; }
        }

        [DataMember]
        [EssentialField]
        public string Email3Address
        {
            get { return v.Email3Address; }
            set { v.Email3Address = value; }
        }

        /// <summary>
        /// The address type is stored as free text next to Email1Address, with no check against the
        /// address itself.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string Email1AddressType
        {
            get { return (v.Email1AddressType); }
            set { v.Email1AddressType = value; }
        }

        [DataMember]
        [EssentialField]
        public string Email2AddressType
        {
            get { return v.Email2AddressType; }
            set { v.Email2AddressType = value; }
        }

        [DataMember]
        [EssentialField]
        public string Email3AddressType
        {
            get { return (v.Email3AddressType); }
            set { v.Email3AddressType = value; }
        }

        /// <summary>
        /// FileAs is kept as its own value, and this class never derives it from FirstName,
        /// LastName or FullName.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string FileAs
        {
            get { return (v.FileAs); }
            set { v.FileAs = value; }
        }

        [DataMember]
        [EssentialField]
        public string FirstName
        {
            get { return (v.FirstName); }
            set { v.FirstName = value; }
        }

        /// <summary>
        /// ToString reads this property, so a null FullName shows as empty text in that label.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string FullName
        {
            get { return (v.FullName); }
            set { v.FullName = value; }
        }

        [DataMember]
        [EssentialField]
        public string Home2TelephoneNumber
        {
            get { return (v.Home2TelephoneNumber); }
            set { v.Home2TelephoneNumber = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeAddress
        {
            get { return (v.HomeAddress); }
            set { v.HomeAddress = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeAddressCity
        {
            get { return (v.HomeAddressCity); }
            set { v.HomeAddressCity = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeAddressCountry
        {
            get { return (v.HomeAddressCountry); }
            set { v.HomeAddressCountry = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeAddressPostalCode
        {
            get { return (v.HomeAddressPostalCode); }
            set { v.HomeAddressPostalCode = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeAddressState
        {
            get { return (v.HomeAddressState); }
            set { v.HomeAddressState = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeAddressStreet
        {
            get { return (v.HomeAddressStreet); }
            set { v.HomeAddressStreet = value; }
        }

        [DataMember]
        [EssentialField]
        public string HomeTelephoneNumber
        {
            get { return (v.HomeTelephoneNumber); }
            set { v.HomeTelephoneNumber = value; }
        }

        [DataMember]
        [EssentialField]
        public string JobTitle
        {
            get { return (v.JobTitle); }
            set { v.JobTitle = value; }
        }

        /// <summary>
        /// Null passes straight through nullable flags like this one, so the record can tell "not
        /// set" apart from false.
        /// </summary>
        [DataMember]
        public bool? Journal
        {
            get { return v.Journal; }
            set { v.Journal = value; }
        }

        [DataMember]
        public string Language
        {
            get { return v.Language; }
            set { v.Language = value; }
        }

        [DataMember]
        [EssentialField]
        public string LastName
        {
            get { return (v.LastName); }
            set { v.LastName = value; }
        }

        /// <summary>
        /// The combined mailing address and its parts are separate members, and a setter changes
        /// only its own member.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string MailingAddress
        {
            get { return (v.MailingAddress); }
            set { v.MailingAddress = value; }
        }

        [DataMember]
        [EssentialField]
        public string MailingAddressCity
        {
            get { return (v.MailingAddressCity); }
            set { v.MailingAddressCity = value; }
        }

        [DataMember]
        [EssentialField]
        public string MailingAddressCountry
        {
            get { return (v.MailingAddressCountry); }
            set { v.MailingAddressCountry = value; }
        }

        [DataMember]
        [EssentialField]
        public string MailingAddressPostalCode
        {
            get { return (v.MailingAddressPostalCode); }
            set { v.MailingAddressPostalCode = value; }
        }

        /// <summary>
        /// Unlike the other mailing address parts, the post office box carries no EssentialField.
        /// </summary>
        [DataMember]
        public string MailingAddressPostOfficeBox
        {
            get { return v.MailingAddressPostOfficeBox; }
            set { v.MailingAddressPostOfficeBox = value; }
        }

        [DataMember]
        [EssentialField]
        public string MailingAddressState
        {
            get { return (v.MailingAddressState); }
            set { v.MailingAddressState = value; }
        }

        [DataMember]
        [EssentialField]
        public string MailingAddressStreet
        {
            get { return (v.MailingAddressStreet); }
            set { v.MailingAddressStreet = value; }
        }

        /// <summary>
        /// Mailing fax and telephone numbers carry no EssentialField, unlike the business and home
        /// numbers.
        /// </summary>
        [DataMember]
        public string MailingFaxNumber
        {
            get { return v.MailingFaxNumber; }
            set { v.MailingFaxNumber = value; }
        }

        [DataMember]
        public string MailingTelephoneNumber
        {
            get { return v.MailingTelephoneNumber; }
            set { v.MailingTelephoneNumber = value; }
        }

        [DataMember]
        public string ManagerName
        {
            get { return v.ManagerName; }
            set { v.ManagerName = value; }
        }

        /// <summary>
        /// MessageClass is a plain string passed through as stored, with no check on its content.
        /// </summary>
        [DataMember]
        public string MessageClass
        {
            get { return v.MessageClass; }
            set { v.MessageClass = value; }
        }

        [DataMember]
        [EssentialField]
        public string MiddleName
        {
            get { return (v.MiddleName); }
            set { v.MiddleName = value; }
        }

        [DataMember]
        public string Mileage
        {
            get { return v.Mileage; }
            set { v.Mileage = value; }
        }

        [DataMember]
        [EssentialField]
        public string MobileTelephoneNumber
        {
            get { return (v.MobileTelephoneNumber); }
            set { v.MobileTelephoneNumber = value; }
        }

        [DataMember]
        public string NetMeetingAlias
        {
            get { return v.NetMeetingAlias; }
            set { v.NetMeetingAlias = value; }
        }

        [DataMember]
        public string NetMeetingServer
        {
            get { return v.NetMeetingServer; }
            set { v.NetMeetingServer = value; }
        }

        [DataMember]
        public string NickName
        {
            get { return v.NickName; }
            set { v.NickName = value; }
        }

        /// <summary>
        /// Like the other bool? members, null passes through unchanged rather than being read as
        /// false.
        /// </summary>
        [DataMember]
        public bool? NoAging
        {
            get { return v.NoAging; }
            set { v.NoAging = value; }
        }

        [DataMember]
        public string OfficeLocation
        {
            get { return v.OfficeLocation; }
            set { v.OfficeLocation = value; }
        }

        [DataMember]
        public string OrganizationalIDNumber
        {
            get { return v.OrganizationalIDNumber; }
            set { v.OrganizationalIDNumber = value; }
        }

        /// <summary>
        /// No part of the Other address group carries EssentialField, unlike the business, home and
        /// mailing groups.
        /// </summary>
        [DataMember]
        public string OtherAddress
        {
            get { return v.OtherAddress; }
            set { v.OtherAddress = value; }
        }

        [DataMember]
        public string OtherAddressCity
        {
            get { return v.OtherAddressCity; }
            set { v.OtherAddressCity = value; }
        }

        [DataMember]
        public string OtherAddressCountry
        {
            get { return v.OtherAddressCountry; }
            set { v.OtherAddressCountry = value; }
        }

        [DataMember]
        public string OtherAddressPostalCode
        {
            get { return v.OtherAddressPostalCode; }
            set { v.OtherAddressPostalCode = value; }
        }

        [DataMember]
        public string OtherAddressPostOfficeBox
        {
            get { return v.OtherAddressPostOfficeBox; }
            set { v.OtherAddressPostOfficeBox = value; }
        }

        [DataMember]
        public string OtherAddressState
        {
            get { return v.OtherAddressState; }
            set { v.OtherAddressState = value; }
        }

        [DataMember]
        public string OtherAddressStreet
        {
            get { return v.OtherAddressStreet; }
            set { v.OtherAddressStreet = value; }
        }

        [DataMember]
        public string OtherFaxNumber
        {
            get { return v.OtherFaxNumber; }
            set { v.OtherFaxNumber = value; }
        }

        [DataMember]
        public string OtherTelephoneNumber
        {
            get { return v.OtherTelephoneNumber; }
            set { v.OtherTelephoneNumber = value; }
        }

        [DataMember]
        public string PagerNumber
        {
            get { return v.PagerNumber; }
            set { v.PagerNumber = value; }
        }

        [DataMember]
        public string PersonalHomePage
        {
            get { return v.PersonalHomePage; }
            set { v.PersonalHomePage = value; }
        }

        [DataMember]
        public string PrimaryTelephoneNumber
        {
            get { return v.PrimaryTelephoneNumber; }
            set { v.PrimaryTelephoneNumber = value; }
        }

        [DataMember]
        public string Profession
        {
            get { return v.Profession; }
            set { v.Profession = value; }
        }

        [DataMember]
        public string RadioTelephoneNumber
        {
            get { return v.RadioTelephoneNumber; }
            set { v.RadioTelephoneNumber = value; }
        }

        [DataMember]
        public string ReferredBy
        {
            get { return v.ReferredBy; }
            set { v.ReferredBy = value; }
        }

        /// <summary>
        /// The reminder flags, sound file and ReminderTime are stored independently. Setting
        /// ReminderSet here neither sets nor clears ReminderTime.
        /// </summary>
        [DataMember]
        public bool? ReminderOverrideDefault
        {
            get { return v.ReminderOverrideDefault; }
            set { v.ReminderOverrideDefault = value; }
        }

        [DataMember]
        public bool? ReminderPlaySound
        {
            get { return v.ReminderPlaySound; }
            set { v.ReminderPlaySound = value; }
        }

        [DataMember]
        public bool? ReminderSet
        {
            get { return v.ReminderSet; }
            set { v.ReminderSet = value; }
        }

        [DataMember]
        public string ReminderSoundFile
        {
            get { return v.ReminderSoundFile; }
            set { v.ReminderSoundFile = value; }
        }

        [DataMember]
        public NullableDate ReminderTime
        {
            get { return v.ReminderTime; }
            set { v.ReminderTime = value; }
        }

        /// <summary>
        /// Unlike Body, RTFBody is passed through unfiltered, so a whitespace-only RTF body is kept
        /// as is.
        /// </summary>
        [DataMember]
        public string RTFBody
        {
            get { return v.RTFBody; }
            set { v.RTFBody = value; }
        }

        /// <summary>
        /// Null means the record holds no choice, and the value is not checked against the address
        /// fields that are filled in.
        /// </summary>
        [DataMember]
        public MailingAddressType? SelectedMailingAddress
        {
            get { return v.SelectedMailingAddress; }
            set { v.SelectedMailingAddress = value; }
        }

        /// <summary>
        /// This property has the same name as its enum type. In the declaration the name means the
        /// type, and inside the class C# still resolves Sensitivity.Member to the enum.
        /// </summary>
        [DataMember]
        public Sensitivity? Sensitivity
        {
            get { return v.Sensitivity; }
            set { v.Sensitivity = value; }
        }

        [DataMember]
        public string Spouse
        {
            get { return v.Spouse; }
            set { v.Spouse = value; }
        }

        [DataMember]
        public string Subject
        {
            get { return v.Subject; }
            set { v.Subject = value; }
        }

        [DataMember]
        [EssentialField]
        public string Suffix
        {
            get { return (v.Suffix); }
            set { v.Suffix = value; }
        }

        /// <summary>
        /// The task dates pass through one by one, with no ordering check among start, due and
        /// completed.
        /// </summary>
        [DataMember]
        public NullableDate TaskCompletedDate
        {
            get { return v.TaskCompletedDate; }
            set { v.TaskCompletedDate = value; }
        }

        [DataMember]
        public NullableDate TaskDueDate
        {
            get { return v.TaskDueDate; }
            set { v.TaskDueDate = value; }
        }

        [DataMember]
        public NullableDate TaskStartDate
        {
            get { return v.TaskStartDate; }
            set { v.TaskStartDate = value; }
        }

        [DataMember]
        public string TaskSubject
        {
            get { return v.TaskSubject; }
            set { v.TaskSubject = value; }
        }

        [DataMember]
        public string TelexNumber
        {
            get { return v.TelexNumber; }
            set { v.TelexNumber = value; }
        }

        [DataMember]
        [EssentialField]
        public string Title
        {
            get { return (v.Title); }
            set { v.Title = value; }
        }

        /// <summary>
        /// This one is typed NullableDate like the task dates and passes through unchanged.
        /// </summary>
        [DataMember]
        public NullableDate ToDoTaskOrdinal
        {
            get { return v.ToDoTaskOrdinal; }
            set { v.ToDoTaskOrdinal = value; }
        }

        [DataMember]
        public string TTYTDDTelephoneNumber
        {
            get { return v.TTYTDDTelephoneNumber; }
            set { v.TTYTDDTelephoneNumber = value; }
        }

        /// <summary>
        /// Null here stays null and is not treated as read or unread.
        /// </summary>
        [DataMember]
        public bool? UnRead
        {
            get { return v.UnRead; }
            set { v.UnRead = value; }
        }

        /// <summary>
        /// User1 to User4 are free-text slots passed through without trimming or validation.
        /// </summary>
        [DataMember]
        public string User1
        {
            get { return v.User1; }
            set { v.User1 = value; }
        }

        [DataMember]
        public string User2
        {
            get { return v.User2; }
            set { v.User2 = value; }
        }

        [DataMember]
        public string User3
        {
            get { return v.User3; }
            set { v.User3 = value; }
        }

        [DataMember]
        public string User4
        {
            get { return v.User4; }
            set { v.User4 = value; }
        }

        [DataMember]
        public string UserCertificate
        {
            get { return v.UserCertificate; }
            set { v.UserCertificate = value; }
        }

        [DataMember]
        public string WebPage
        {
            get { return v.WebPage; }
            set { v.WebPage = value; }
        }

        [DataMember]
        public string YomiCompanyName
        {
            get { return v.YomiCompanyName; }
            set { v.YomiCompanyName = value; }
        }

        [DataMember]
        public string YomiFirstName
        {
            get { return v.YomiFirstName; }
            set { v.YomiFirstName = value; }
        }

        /// <summary>
        /// The Yomi names are stored apart from FirstName and LastName, and nothing here keeps them
        /// in step.
        /// </summary>
        [DataMember]
        public string YomiLastName
        {
            get { return v.YomiLastName; }
            set { v.YomiLastName = value; }
        }
    }

}
