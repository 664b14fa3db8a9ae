/*
 * Wraps an OutlookContactInfo in a processor that serializes through data-contract properties and
 * reads and writes every contact field straight through to that one wrapped object. The
 * constructors hand the same info instance to the base class and keep a typed reference for the
 * properties, so changes made through the processor, through BaseItem, or through the base class
 * all land on one object. Clone is the only path that produces a separate info object. A small
 * extension class turns a user-defined property's name into a dotted form by replacing certain
 * separator characters.
 */
using System;
using System.Runtime.Serialization;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// With [DataContract], only members marked [DataMember] are serialized, so the private field
    /// below is never written itself. Each contact value travels through its public property, which
    /// in turn reads from or writes to that field.
    /// </summary>
    [DataContract]
    public class OutlookContactInfoProcessor : OutlookItemBaseProcessor
    {
        /// <summary>
        /// Holds the same instance that the constructor passes to the base class, typed as
        /// OutlookContactInfo so the properties can reach contact-specific fields without casting.
        /// It is readonly, so a processor stays bound to one info object for its whole life.
        /// </summary>
        private readonly OutlookContactInfo v;

        /// <summary>
        /// Builds a fresh, empty OutlookContactInfo and chains to the main constructor, so even a
        /// parameterless processor has a non-null info to read from and write to.
        /// </summary>
        public OutlookContactInfoProcessor() : this(new OutlookContactInfo())
        {
        }

        /// <summary>
        /// Keeps no copy: the caller's info object is shared with the base class and stored in the
        /// field. If info is null, every property getter or setter below dereferences it and throws
        /// NullReferenceException.
        /// </summary>
        public OutlookContactInfoProcessor(OutlookContactInfo info) : base(info)
        {
            v = info;
        }

        /// <summary>
        /// Exposes the wrapped object itself rather than a copy. Edits made through it show up in
        /// this processor's properties, and the reverse holds too.
        /// </summary>
        public OutlookContactInfo BaseItem
        {
            get
            {
                return v;
            }
        }

        /// <summary>
        /// Returns a new processor around whatever the wrapped info's Clone returns, cast back to
        /// OutlookContactInfo. The cast throws InvalidCastException if that Clone returns another
        /// type. The clone is independent of this processor only as far as that Clone yields a
        /// distinct object.
        /// </summary>
        public OutlookContactInfoProcessor Clone()
        {
            return new OutlookContactInfoProcessor((OutlookContactInfo)v.Clone());
        }

        /// <summary>
        /// Formats from the FullName and CompanyName properties. string.Format renders a null
        /// argument as empty text, so FullName "Ann Lee" with a null company gives "Contact Ann
        /// Lee, company ".
        /// </summary>
        public override string ToString()
        {
            return string.Format("Contact {0}, company {1}", FullName, CompanyName);
        }

        /// <summary>
        /// Ignores both date bounds and always returns true, so a contact is never excluded by a
        /// date range. This holds whether the bounds are set, one is null, or both are null.
        /// </summary>
        public override bool IsMatch(DateTime? dateMin, DateTime? dateMax)
        {
            return true;
        }

        #region Easy properties

        /// <summary>
        /// Each property in this region forwards its getter and setter directly to the same-named
        /// member of the wrapped info, with no validation or conversion. The one exception is Body,
        /// whose getter normalizes blank text. Many properties also carry [EssentialField] next to
        /// [DataMember], while others, such as Birthday and Body, carry only [DataMember].
        /// </summary>
        [EssentialField]
        [DataMember]
        public string AssistantTelephoneNumber
        {
            get { return v.AssistantTelephoneNumber; }
            set { v.AssistantTelephoneNumber = value; }
        }
        /// <summary>
        /// The NullableDate value is passed through unchanged in both directions, so whatever the
        /// wrapped info holds, including null, is what gets serialized.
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
            // Reports empty or whitespace-only text as null. For example, "  \r\n" reads back as
            // null. The setter stores the value as given, so setting "" and reading it back yields
            // null rather than "". Serialization also goes through this getter, so a blank body is
            // written as null.
            get { return string.IsNullOrWhiteSpace(v.Body) ? null : v.Body; }
            set { v.Body = value; }
        }
        /// <summary>
        /// Both attributes in one bracket list are equivalent to the separate bracket lines used
        /// elsewhere, and their order has no effect.
        /// </summary>
        [DataMember, EssentialField]
        public string BusinessAddress
        {
            get { return v.BusinessAddress; }
            set { v.BusinessAddress = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessAddressCity
        {
            get { return v.BusinessAddressCity; }
            set { v.BusinessAddressCity = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessAddressCountry
        {
            get { return v.BusinessAddressCountry; }
            set { v.BusinessAddressCountry = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessAddressPostalCode
        {
            get { return v.BusinessAddressPostalCode; }
            set { v.BusinessAddressPostalCode = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessAddressState
        {
            get { return v.BusinessAddressState; }
            set { v.BusinessAddressState = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessAddressStreet
        {
            get { return v.BusinessAddressStreet; }
            set { v.BusinessAddressStreet = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessFaxNumber
        {
            get { return v.BusinessFaxNumber; }
            set { v.BusinessFaxNumber = value; }
        }
        [EssentialField]
        [DataMember]
        public string BusinessTelephoneNumber
        {
            get { return v.BusinessTelephoneNumber; }
            set { v.BusinessTelephoneNumber = value; }
        }
        [EssentialField]
        [DataMember]
        public string CompanyName
        {
            get { return v.CompanyName; }
            set { v.CompanyName = value; }
        }
        /// <summary>
        /// The three email slots are separate pairs of properties: each address has a matching
        /// AddressType property, and each is forwarded to its own member of the wrapped info.
        /// Filling Email2Address does not touch Email1Address or any AddressType.
        /// </summary>
        [EssentialField]
        [DataMember]
        public string Email1Address
        {
            get { return v.Email1Address; }
            set { v.Email1Address = value; }
        }
        [EssentialField]
        [DataMember]
        public string Email2Address
        {
            get { return v.Email2Address; }
            set { v.Email2Address = value; }
        }
        [EssentialField]
        [DataMember]
        public string Email3Address
        {
            get { return v.Email3Address; }
            set { v.Email3Address = value; }
        }
        [EssentialField]
        [DataMember]
        public string Email1AddressType
        {
            get { return v.Email1AddressType; }
            set { v.Email1AddressType = value; }
        }
        [EssentialField]
        [DataMember]
        public string Email2AddressType
        {
            get { return v.Email2AddressType; }
            set { v.Email2AddressType = value; }
        }
        [EssentialField]
        [DataMember]
        public string Email3AddressType
        {
            get { return v.Email3AddressType; }
            set { v.Email3AddressType = value; }
        }
        [EssentialField]
        [DataMember]
        public string FileAs
        {
            get { return v.FileAs; }
            set { v.FileAs = value; }
        }
        [EssentialField]
        [DataMember]
        public string FirstName
        {
            get { return v.FirstName; }
            set { v.FirstName = value; }
        }
        [EssentialField]
        [DataMember]
        public string FullName
        {
            // ToString reads this property, so whatever the wrapped info holds as its full name
            // appears in the "Contact ..." text.
            get { return v.FullName; }
            set { v.FullName = value; }
        }
        [EssentialField]
        [DataMember]
        public string Home2TelephoneNumber
        {
            get { return v.Home2TelephoneNumber; }
            set { v.Home2TelephoneNumber = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeAddress
        {
            get { return v.HomeAddress; }
            set { v.HomeAddress = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeAddressCity
        {
            get { return v.HomeAddressCity; }
            set { v.HomeAddressCity = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeAddressCountry
        {
            get { return v.HomeAddressCountry; }
            set { v.HomeAddressCountry = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeAddressPostalCode
        {
            get { return v.HomeAddressPostalCode; }
            set { v.HomeAddressPostalCode = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeAddressState
        {
            get { return v.HomeAddressState; }
            set { v.HomeAddressState = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeAddressStreet
        {
            get { return v.HomeAddressStreet; }
            set { v.HomeAddressStreet = value; }
        }
        [EssentialField]
        [DataMember]
        public string HomeTelephoneNumber
        {
            get { return v.HomeTelephoneNumber; }
            set { v.HomeTelephoneNumber = value; }
        }
        [EssentialField]
        [DataMember]
        public string JobTitle
        {
            get { return v.JobTitle; }
            set { v.JobTitle = value; }
        }
        /// <summary>
        /// Nullable bool values are forwarded as they are: null stays null and is never turned into
        /// false on either read or write.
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
        [EssentialField]
        [DataMember]
        public string LastName
        {
            get { return v.LastName; }
            set { v.LastName = value; }
        }
        [EssentialField]
        [DataMember]
        public string MailingAddress
        {
            get { return v.MailingAddress; }
            set { v.MailingAddress = value; }
        }
        [EssentialField]
        [DataMember]
        public string MailingAddressCity
        {
            get { return v.MailingAddressCity; }
            set { v.MailingAddressCity = value; }
        }
        [EssentialField]
        [DataMember]
        public string MailingAddressCountry
        {
            get { return v.MailingAddressCountry; }
            set { v.MailingAddressCountry = value; }
        }
        [EssentialField]
        [DataMember]
        public string MailingAddressPostalCode
        {
            get { return v.MailingAddressPostalCode; }
            set { v.MailingAddressPostalCode = value; }
        }
        /// <summary>
        /// Unlike most mailing-address properties around it, this one and the mailing fax and
        /// telephone numbers carry only [DataMember], with no [EssentialField].
        /// </summary>
        [DataMember]
        public string MailingAddressPostOfficeBox
        {
            get { return v.MailingAddressPostOfficeBox; }
            set { v.MailingAddressPostOfficeBox = value; }
        }
        [EssentialField]
        [DataMember]
        public string MailingAddressState
        {
            get { return v.MailingAddressState; }
            set { v.MailingAddressState = value; }
        }
        [EssentialField]
        [DataMember]
        public string MailingAddressStreet
        {
            get { return v.MailingAddressStreet; }
            set { v.MailingAddressStreet = value; }
        }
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
        [DataMember]
        public string MessageClass
        {
            get { return v.MessageClass; }
            set { v.MessageClass = value; }
        }
        [EssentialField]
        [DataMember]
        public string MiddleName
        {
            get { return v.MiddleName; }
            set { v.MiddleName = value; }
        }
        [DataMember]
        public string Mileage
        {
            get { return v.Mileage; }
            set { v.Mileage = value; }
        }
        [EssentialField]
        [DataMember]
        public string MobileTelephoneNumber
        {
            get { return v.MobileTelephoneNumber; }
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
        /// The "Other" address group and the phone and pager numbers that follow carry only
        /// [DataMember], while the business, home and mailing address groups above are also marked
        /// [EssentialField].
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
        /// The three reminder flags are independent nullable bools forwarded one by one. No
        /// property here keeps ReminderSet, ReminderTime or ReminderSoundFile consistent with each
        /// other.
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
        [DataMember]
        public string RTFBody
        {
            get { return v.RTFBody; }
            set { v.RTFBody = value; }
        }
        /// <summary>
        /// A null enum value passes straight through, so an unset selection stays distinguishable
        /// from any defined MailingAddressType member.
        /// </summary>
        [DataMember]
        public MailingAddressType? SelectedMailingAddress
        {
            get { return v.SelectedMailingAddress; }
            set { v.SelectedMailingAddress = value; }
        }
        /// <summary>
        /// The property's name matches its type name, so inside this class the identifier
        /// Sensitivity in a type position refers to the type and in an expression refers to this
        /// property.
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
        [EssentialField]
        [DataMember]
        public string Suffix
        {
            get { return v.Suffix; }
            set { v.Suffix = value; }
        }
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
        [EssentialField]
        [DataMember]
        public string Title
        {
            get { return v.Title; }
            set { v.Title = value; }
        }
        /// <summary>
        /// Typed as NullableDate like the other date properties and forwarded the same way.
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
        [DataMember]
        public bool? UnRead
        {
            get { return v.UnRead; }
            set { v.UnRead = value; }
        }
        /// <summary>
        /// User1 through User4 are four separate free-text slots, each forwarded to its own member
        /// of the wrapped info.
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
        /// <summary>
        /// The three Yomi properties are plain pass-throughs like the rest, and each carries only
        /// [DataMember].
        /// </summary>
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
        [DataMember]
        public string YomiLastName
        {
            get { return v.YomiLastName; }
            set { v.YomiLastName = value; }
        }

        #endregion
    }

    /// <summary>
    /// Extension helpers for types used alongside the processors. It holds no state.
    /// </summary>
    public static class ProcessorExtensions
    {
        /// <summary>
        /// Replaces every '#', ',' and '_' in the name with '.', then trims dots and spaces from
        /// both ends. For example, "_Custom_Field#" becomes ".Custom.Field." and then
        /// "Custom.Field". Interior spaces are kept, and repeated separators stay repeated, so
        /// "a__b" gives "a..b". A null Name makes Regex.Replace throw ArgumentNullException.
        /// </summary>
        public static string ResolveOutlookName(this UserDefinedProperty p)
        {
            // The character class matches the three separator characters literally. IgnoreCase
            // changes nothing for them, because they have no letter case.
            return System.Text.RegularExpressions.Regex.Replace(p.Name, "[#,_]", ".", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Trim('.', ' ');
        }
    }
}
