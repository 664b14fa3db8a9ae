/*
 * Wraps an OutlookAppointmentInfo data contract so the sync layer can read and write appointment
 * fields through the shared processor base. Every property forwards to the same info object that
 * the base class holds, so a change made through either side lands in one place. IsMatch decides
 * whether the appointment's start falls inside a UTC window. ReadNonEssentialFields and
 * UpdateNonEssentialFields copy reminder settings between the contract and a COM appointment item,
 * and the update side writes only values that differ.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
    using System;
    using WellaBex.Integration.Outlook.ComImport;
    using System.Runtime.Serialization;
    using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

    public class OutlookAppointmentInfoProcessor : OutlookItemBaseProcessor, IHasRecipients
    {
        /// <summary>
        /// Typed reference to the same object passed to the base constructor, so the properties
        /// here need no cast of BaseItem on each access.
        /// </summary>
        readonly OutlookAppointmentInfo v;

        /// <summary>
        /// The parameterless form wraps a fresh, empty appointment contract.
        /// </summary>
        public OutlookAppointmentInfoProcessor() : this(new OutlookAppointmentInfo()) { }
        public OutlookAppointmentInfoProcessor(OutlookAppointmentInfo info) : base(info) { v = info; }

        public override string ToString()
        {
            return string.Format("Appointment at {0}, duration {1}, subject {2}", Start, Duration, Subject);
        }

        #region IsMatch

        /// <summary>
        /// Both bounds must be given and Start must be Set, otherwise the result is false. The UTC
        /// value is preferred, and failing that the local DateTime is converted with
        /// ToUniversalTime. Bounds are inclusive: a start at 10:00 UTC matches a 09:00–10:00 UTC
        /// window, while 10:01 does not.
        /// </summary>
        public override bool IsMatch(DateTime? dateMinUtc, DateTime? dateMaxUtc)
        {
            if (dateMaxUtc != null && dateMinUtc != null && Start.Set)
            {
                var utcMatch = Start.Utc ?? (Start.DateTime.HasValue ? Start.DateTime.Value.ToUniversalTime() : (DateTime?)null);

                return utcMatch != null && utcMatch.Value >= dateMinUtc.GetValueOrDefault() && utcMatch.Value <= dateMaxUtc.GetValueOrDefault();
            }

            return false;
        }

        #endregion

        #region ReadNonEssentialFields

        public override void ReadNonEssentialFields(object comObject)
        {
            // Objects that are not appointment items are ignored, and both reminder fields stay
            // unchanged.
            var ai = comObject as _AppointmentItem;

            if (ai != null)
            {
                ReminderSet = ai.ReminderSet;

                // Minutes are read only when a reminder is on, so with no reminder
                // ReminderMinutesBeforeStart keeps whatever value it already had.
                if (ReminderSet.Value)
                {
                    ReminderMinutesBeforeStart = ai.ReminderMinutesBeforeStart;
                }
            }
        }
        #endregion

        #region UpdateNonEssentialFields

        /// <summary>
        /// Returns true only when at least one COM property was written, and nothing is done while
        /// ReminderSet is null. Example: ReminderSet true with 30 minutes, against an item with no
        /// reminder and 15 minutes, writes both values and returns true; a second call then returns
        /// false.
        /// </summary>
        public override bool UpdateNonEssentialFields(object comObject)
        {
            var updated = false;

            if (ReminderSet != null)
            {
                var ai = comObject as _AppointmentItem;

                if (ai != null)
                {
                    var rs = ReminderSet.Value;

                    if (ai.ReminderSet != rs)
                    {
                        ai.ReminderSet = rs;
                        updated = true;
                    }

                    // Minutes are compared only while the reminder is on, so turning a reminder
                    // off never touches the minutes stored on the item.
                    if (rs && ai.ReminderMinutesBeforeStart != ReminderMinutesBeforeStart)
                    {
                        ai.ReminderMinutesBeforeStart = ReminderMinutesBeforeStart;
                        updated = true;
                    }
                }
            }

            return updated;
        }
        #endregion

        #region properties

        /// <summary>
        /// Arguments to EssentialField, such as TimeOnly, put the property into that level's field
        /// set when GetMappingByType scans this type as the fields type.
        /// </summary>
        [EssentialField()]
        [DataMember]
        public bool AllDayEvent
        {
            get { return v.AllDayEvent; }
            set { v.AllDayEvent = value; }
        }

        [EssentialField()]
        [DataMember]
        public string Body
        {
            // Whitespace-only text reads back as null, so a body of "  " is reported as null while
            // the stored value stays as it was set.
            get { return string.IsNullOrWhiteSpace(v.Body) ? null : v.Body; }
            set { v.Body = value; }
        }

        /// <summary>
        /// Hides the base property with the appointment type; the cast holds because both
        /// constructors pass an OutlookAppointmentInfo to the base.
        /// </summary>
        public new OutlookAppointmentInfo BaseItem
        {
            get { return (OutlookAppointmentInfo)base.BaseItem; }
        }

        /// <summary>
        /// Duration, End and Start are the properties here that carry TimeOnly, so they are the
        /// only ones GetByLevel can yield for that level.
        /// </summary>
        [EssentialField(ItemValidateResult.TimeOnly)]
        [DataMember]
        public int? Duration
        {
            get { return v.Duration; }
            set { v.Duration = value; }
        }

        [EssentialField(ItemValidateResult.TimeOnly, Order = 2)]
        [DataMember]
        public NullableDate End
        {
            get { return v.End; }
            set { v.End = value; }
        }

        [EssentialField()]
        [DataMember]
        public Importance? Importance
        {
            get { return v.Importance; }
            set { v.Importance = value; }
        }

        [EssentialField()]
        [DataMember]
        public string Location
        {
            get { return v.Location; }
            set { v.Location = value; }
        }

        [EssentialField()]
        [DataMember]
        public Sensitivity? Sensitivity
        {
            get { return v.Sensitivity; }
            set { v.Sensitivity = value; }
        }

        [EssentialField(ItemValidateResult.TimeOnly)]
        [DataMember]
        public NullableDate Start
        {
            get { return v.Start; }
            set { v.Start = value; }
        }

        [EssentialField()]
        [DataMember]
        public string Subject
        {
            // Like Body, an empty or whitespace subject reads back as null.
            get { return !string.IsNullOrWhiteSpace(v.Subject) ? v.Subject : null; }
            set { v.Subject = value; }
        }

        #endregion

        #region Recipients

        /// <summary>
        /// Backs IHasRecipients; the getter hands out the contract's own array reference.
        /// </summary>
        [DataMember]
        public EmailRecipientInfo[] Recipients
        {
            get { return v.Recipients; }
            set { v.Recipients = value; }
        }

		#endregion

		#region Reminder

        /// <summary>
        /// Indicates whether Outlook should display a reminder 
        /// for the appointment. 
        /// True if a reminder should be displayed for the appointment; otherwise, false.
        /// </summary>
        [DataMember]
        public bool? ReminderSet
        {
            get { return v.ReminderSet; }
            set { v.ReminderSet = value; }
        }

        /// <summary>
        /// Only used while ReminderSet is true: both the read and the update steps skip it
        /// otherwise.
        /// </summary>
        [DataMember]
		public int ReminderMinutesBeforeStart
		{
			get { return v.ReminderMinutesBeforeStart; }
			set { v.ReminderMinutesBeforeStart = value; }
		}

		#endregion

	}
}
