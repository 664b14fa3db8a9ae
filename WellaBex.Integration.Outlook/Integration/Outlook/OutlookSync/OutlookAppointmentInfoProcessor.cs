#region Headers
#region Using

using System;
using System.Runtime.Serialization;
using WellaBex.Integration.Outlook.ComImport;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

#endregion
#endregion
//--------------------------//

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Outlook appointment item processor
    /// </summary>
    public class OutlookAppointmentInfoProcessor : OutlookItemBaseProcessor, IHasRecipients
    {
        /// <summary>
        /// Default constructor. Initializes internal contract
        /// </summary>
        public OutlookAppointmentInfoProcessor() : this(new OutlookAppointmentInfo())
        {
        }
        
        /// <summary>
        /// Constructor of the class.
        /// </summary>
        /// <param name="info">Appointment info contract</param>
        public OutlookAppointmentInfoProcessor(OutlookAppointmentInfo info) : base(info)
        {
            // This is the same contract instance handed to the base class, kept typed so the
            // properties below avoid a cast on every access.
            _i = info;
        } //OutlookAppointmentInfoProcessor

        private readonly OutlookAppointmentInfo _i;
        
        //.....................................

        #region Serialized Properties
        /// <summary>
        /// Specifies whether the item represents an all-day event. This property defaults to false.
        /// </summary>
        [DataMember]
        [EssentialField]
        public bool AllDayEvent
        {
            get { return _i.AllDayEvent; }
            set { _i.AllDayEvent = value; }
        } //AllDayEvent

        /// <summary>
        /// Body of the item
        /// </summary>
        [DataMember]
        [EssentialField]
        public string Body
        {
            // Whitespace-only text reads back as null, while the setter stores it unchanged. A
            // written value may therefore not round-trip, and an empty body and a missing body
            // compare the same.
            get { return string.IsNullOrWhiteSpace(_i.Body) ? null : _i.Body; }
            set { _i.Body = value; }
        } //Body

        /// <summary>
        /// The BaseItem property returns the underlying OutlookItemInfo object which this item is wrapping.
        /// </summary>
        public new OutlookAppointmentInfo BaseItem
        {
            // The cast holds for instances built by these constructors, since both pass an
            // OutlookAppointmentInfo to the base.
            get { return (OutlookAppointmentInfo) base.BaseItem; }
        } //BaseItem

        /// <summary>
        /// The number of minute intervals between Start and End. Outlook defaults to a 30-minute duration
        /// </summary>
        [DataMember]
        [EssentialField(ItemValidateResult.TimeOnly)]
        public int? Duration
        {
            // Duration is in minutes and nullable, so an unset duration is distinct from zero.
            get { return _i.Duration; }
            set { _i.Duration = value; }
        } //Duration

        /// <summary>
        /// A DateTime value that represents the ending date and time of the item
        /// </summary>
        [DataMember]
        [EssentialField(ItemValidateResult.TimeOnly, Order = 2)]
        public NullableDate End
        {
            get { return _i.End; }
            set { _i.End = value; }
        } //End

        /// <summary>
        /// Specifies the importance of the item. The default value is olImportanceNormal, and should be changed only if the item is deemed to be of especial importance.
        /// </summary>
        [DataMember]
        [EssentialField]
        public Importance? Importance
        {
            get { return _i.Importance; }
            set { _i.Importance = value; }
        } //Importance


        /// <summary>
        /// The location for the item. This property is intended to be free-form text (e.g. Conference Room). 
        /// Setting a contact name or an e-mail alias only creates text and does not link to anything else.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string Location
        {
            get { return _i.Location; }
            set { _i.Location = value; }
        } //Location

        /// <summary>
        /// Indicates the level of privacy that is associated with the item. Available only when the object operates in a Microsoft Exchange Server environment.
        /// </summary>
        [DataMember]
        [EssentialField]
        public Sensitivity? Sensitivity
        {
            get { return _i.Sensitivity; }
            set { _i.Sensitivity = value; }
        } //Sensitivity

        /// <summary>
        /// The starting date and time of the item. The item is a calendar event. Returns a DateTime value that represents the starting date and time of the calendar item.
        /// </summary>
        [DataMember]
        [EssentialField(ItemValidateResult.TimeOnly)]
        public NullableDate Start
        {
            get { return _i.Start; }
            set { _i.Start = value; }
        } //Start

        /// <summary>
        /// The subject of the item.
        /// </summary>
        [DataMember]
        [EssentialField]
        public string Subject
        {
            // Same normalisation as Body: blank or whitespace-only subjects read as null.
            get { return string.IsNullOrWhiteSpace(_i.Subject) ? null : _i.Subject; }
            set { _i.Subject = value; }
        } //Subject

        /// <summary>
        /// Array of Recipients of the item
        /// </summary>
        [DataMember]
        public EmailRecipientInfo[] Recipients
        {
            get { return _i.Recipients; }
            set { _i.Recipients = value; }
        } //Recipients

        /// <summary>
        /// Set to True if Outlook will give a reminder when it is time for the appointment
        /// </summary>
        [DataMember]
        public bool? ReminderSet
        {
            get { return _i.ReminderSet; }
            set { _i.ReminderSet = value; }
        } //ReminderSet

        /// <summary>
        /// Minutes before Outlook should give a reminder
        /// </summary>
        [DataMember]
        public int ReminderMinutesBeforeStart
        {
            // This is non-nullable, so an appointment read without a reminder still carries a
            // number, zero unless assigned earlier.
            get { return _i.ReminderMinutesBeforeStart; }
            set { _i.ReminderMinutesBeforeStart = value; }
        } //ReminderMinutesBeforeStart
        #endregion


        //.....................................

        #region Overrides
        /// <summary>
        /// Display Appointment data
        /// </summary>
        /// <returns>Human-readable string</returns>
        public override string ToString()
        {
            // Null Start, Duration or Subject values format as empty text rather than throwing.
            return string.Format("Appointment at {0}, duration {1}, subject {2}", Start, Duration, Subject);
        } //ToString

        /// <summary>
        /// Compares this instance against given Min and Max UTC dates.
        /// </summary>
        /// <param name="dateMinUtc">Date Min UTC</param>
        /// <param name="dateMaxUtc">Date Max UTC</param>
        /// <returns>True if the Start is within Min and Max; False - otherwise</returns>
        public override bool IsMatch (DateTime? dateMinUtc, DateTime? dateMaxUtc)
        {
            // A missing bound means no match, not an open-ended range, so either null returns
            // false.
            if (dateMaxUtc == null || dateMinUtc == null)
                return false;

            // This placeholder is never compared. Every path below either assigns it or returns
            // false.
            var dateUtc = default(DateTime);
            if (!Start.Set)
                return false;

            // An explicit UTC value wins over the local one. ToUniversalTime treats a DateTime of
            // Unspecified kind as local time, so such values are shifted by the machine's offset.
            if (Start.Utc != null) dateUtc = Start.Utc.Value;
            else if (Start.DateTime != null) dateUtc = Start.DateTime.Value.ToUniversalTime();
            else return false;

            // Both bounds are inclusive. For a range of 09:00 to 10:00 UTC, starts at exactly
            // 09:00 or 10:00 match, and 10:00:01 does not.
            return dateUtc >= dateMinUtc && dateUtc <= dateMaxUtc;
        } //IsMatch

        /// <summary>
        /// Reads all Non-Essential fields into given Outlook item. Specialization of base class to read specific fields.
        /// </summary>
        /// <param name="comObject">Outlook COM object that holds actual data</param>
        public override void ReadNonEssentialFields (object comObject)
        {
            // Any object that is not an appointment item is ignored, leaving the reminder fields
            // unchanged.
            var ai = comObject as _AppointmentItem;
            if (ai != null)
            {
                ReminderSet = ai.ReminderSet;
                // ReminderSet was assigned from the non-nullable COM value just above, so Value
                // cannot throw here. The minutes are read only when a reminder is on. Otherwise
                // ReminderMinutesBeforeStart keeps whatever value it already held.
                if (ReminderSet.Value)
                    ReminderMinutesBeforeStart = ai.ReminderMinutesBeforeStart;
            }
        } //ReadNonEssentialFields

        /// <summary>
        /// Updates all Non-Essential fields in given Outlook item. Specialization of base class to update specific fields.
        /// </summary>
        /// <param name="comObject">Outlook COM object that holds actual data</param>
        /// <returns>True if any (Non-Essential) field was updated</returns>
        public override bool UpdateNonEssentialFields (object comObject)
        {
            // This becomes true only when a COM property was actually written. Callers can use it
            // to decide whether the item needs saving.
            var changedFlag = false;
            // A null ReminderSet means the reminder state was never read or set. The COM item is
            // then left alone and the method reports no change.
            if (ReminderSet != null)
            {
                // A non-appointment object leads to no writes and a false result, even when
                // ReminderSet is set.
                var ai = comObject as _AppointmentItem;
                if (ai != null)
                {
                    var newValReminderSet = ReminderSet.Value;
                    // The value is compared first, so an already-matching item is not written and
                    // does not count as changed.
                    if (ai.ReminderSet != newValReminderSet)
                    {
                        ai.ReminderSet = newValReminderSet;
                        changedFlag = true;
                    }

                    // Minutes are pushed only when the reminder ends up on. Turning a reminder off
                    // leaves the item's stored minutes untouched.
                    if (newValReminderSet && ai.ReminderMinutesBeforeStart != ReminderMinutesBeforeStart)
                    {
                        ai.ReminderMinutesBeforeStart = ReminderMinutesBeforeStart;
                        changedFlag = true;
                    }
                }
            }
            return changedFlag;
        } //UpdateNonEssentialFields
        #endregion
    } //OutlookAppointmentInfoProcessor
} //namespace
