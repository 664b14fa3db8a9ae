/*
 * Wraps an OutlookTaskInfo as a processor whose serializable properties read and write the wrapped
 * task directly, and decides whether the task falls inside a UTC date window. Both constructors
 * route the same task object to the base class and to the field v. As a result, changes made
 * through these properties and through BaseItem affect one shared instance.
 */
using System;
using System.Runtime.Serialization;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    public class OutlookTaskInfoProcessor : OutlookItemBaseProcessor
    {
        private readonly OutlookTaskInfo v;

        public OutlookTaskInfoProcessor()
            : this(new OutlookTaskInfo())
        {
        }

        public OutlookTaskInfoProcessor(OutlookTaskInfo task)
            : base(task)
        {
            // Keeping the exact instance passed to base is what lets the BaseItem cast below
            // succeed and stay in sync with these properties.
            v = task;
        }

        public override string ToString()
        {
            return string.Format("Task on {0}, subject {1}", StartDate, Subject);
        }

        public override bool IsMatch(DateTime? dateMinUtc, DateTime? dateMaxUtc)
        {
            // With either bound missing the window is open-ended, and the method returns false
            // rather than treating it as unbounded.
            if (dateMaxUtc.HasValue && dateMinUtc.HasValue)
            {
                // A start date must be set for a match, but the value compared against the window
                // is the due date.
                if (StartDate.Set)
                {
                    DateTime dateTime;
                    // A stored UTC due date wins; otherwise the plain DateTime is converted with
                    // ToUniversalTime, which treats an Unspecified kind as local.
                    if (DueDate.Utc.HasValue)
                        dateTime = DueDate.Utc.Value;
                    else if (DueDate.DateTime.HasValue)
                        dateTime = DueDate.DateTime.Value.ToUniversalTime();
                    else
                        return false;

                    // Both bounds are inclusive, so with a window of Jan 1 to Jan 31 a due date of
                    // exactly Jan 31 00:00 UTC matches.
                    return dateTime >= dateMinUtc && dateTime <= dateMaxUtc;
                }
            }

            return false;
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { })]
        public string Body
        {
            // A whitespace-only body reads back as null, although the setter stores whatever it is
            // given.
            get { return string.IsNullOrWhiteSpace(v.Body) ? null : v.Body; }
            set { v.Body = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { ItemValidateResult.TimeOnly })]
        public NullableDate DateCompleted
        {
            get { return v.DateCompleted; }
            set { v.DateCompleted = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { ItemValidateResult.TimeOnly })]
        public NullableDate DueDate
        {
            get { return v.DueDate; }
            set { v.DueDate = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { })]
        public Importance? Importance
        {
            get { return v.Importance; }
            set { v.Importance = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { })]
        public Sensitivity? Sensitivity
        {
            get { return v.Sensitivity; }
            set { v.Sensitivity = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { ItemValidateResult.TimeOnly })]
        public NullableDate StartDate
        {
            get { return v.StartDate; }
            set { v.StartDate = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { })]
        public TaskStatus Status
        {
            get { return v.Status; }
            set { v.Status = value; }
        }

        [DataMember]
        [EssentialField(new ItemValidateResult[] { })]
        public string Subject
        {
            get { return string.IsNullOrWhiteSpace(v.Subject) ? null : v.Subject; }
            set { v.Subject = value; }
        }

        public new OutlookTaskInfo BaseItem
        {
            // This hides the base property with a typed view, and the cast holds because both
            // constructors pass an OutlookTaskInfo to base.
            get { return (OutlookTaskInfo)base.BaseItem; }
        }
    }
}
