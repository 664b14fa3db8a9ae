/*
 * Wraps an OutlookTaskInfo so sync code can read and write a task's fields through properties
 * marked DataMember and EssentialField. The date fields are tagged with
 * ItemValidateResult.TimeOnly. Each property reads and writes straight through to the wrapped
 * object, which is also handed to the base class. IsMatch decides whether the task falls inside a
 * UTC date window.
 */
using System;
using System.Runtime.Serialization;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using TaskStatus = WellaBex.Integration.Outlook.OutlookSync.DataContracts.TaskStatus;

namespace WellaBex.Integration.Outlook.OutlookSync {
    /// <summary>
    /// Processor wrapping an Outlook task for synchronization.
    /// </summary>
    public class OutlookTaskInfoProcessor : OutlookItemBaseProcessor {
        /// <summary>
        /// Same instance given to the base constructor, so setters here change the object that
        /// BaseItem returns.
        /// </summary>
        private readonly OutlookTaskInfo v;


        /// <summary>
        /// Creates an empty instance of <see cref="OutlookTaskInfoProcessor"/>
        /// </summary>
        public OutlookTaskInfoProcessor(): this(new OutlookTaskInfo()) {
            
        }

        /// <summary>
        /// Creates an instance of <see cref="OutlookTaskInfoProcessor"/> based on <see cref="OutlookTaskInfo"/>.
        /// </summary>
        public OutlookTaskInfoProcessor(OutlookTaskInfo task) : base(task) {
            v = task;
        }

        /// <inheritdoc />
        public override string ToString() {
            return "Task on " + StartDate + ", subject " + Subject;
        }

        /// <inheritdoc />
        public override bool IsMatch(DateTime? dateMinUtc, DateTime? dateMaxUtc) {
            // Both bounds are required; a window open on either side matches no task.
            if (dateMaxUtc == null || dateMinUtc == null)
                return false;

            // ReSharper disable PossibleInvalidOperationException
            if (StartDate.Set) {
                DateTime dateUtc;
                // Prefers the stored UTC value; otherwise DateTime is converted with
                // ToUniversalTime, which treats an Unspecified kind as local time.
                if (DueDate.Utc.HasValue)
                    dateUtc = DueDate.Utc.Value;
                else if (DueDate.DateTime.HasValue)
                    dateUtc = DueDate.DateTime.Value.ToUniversalTime();
                else
                    return false;
                // Bounds are inclusive: with a window of 1–31 Jan UTC, a due date of 31 Jan 00:00
                // UTC matches.
                return dateUtc >= dateMinUtc && dateUtc <= dateMaxUtc;
            }

            return false;
            // ReSharper restore PossibleInvalidOperationException
        }

        [DataMember]
        [EssentialField]
        public string Body {
            // A body of only whitespace reads back as null, so it counts the same as no body; the
            // setter stores the value unchanged.
            get { return string.IsNullOrWhiteSpace(v.Body) ? null : v.Body; }
            set { v.Body = value; }
        }

        [EssentialField(ItemValidateResult.TimeOnly)]
        [DataMember]
        public NullableDate DateCompleted {
            get { return v.DateCompleted; }
            set { v.DateCompleted = value; }
        }

        [DataMember]
        [EssentialField(ItemValidateResult.TimeOnly)]
        public NullableDate DueDate {
            get { return v.DueDate; }
            set { v.DueDate = value; }
        }

        [DataMember]
        [EssentialField]
        public Importance? Importance
        {
            get { return v.Importance; }
            set { v.Importance = value; }
        }

        [DataMember]
        [EssentialField]
        public Sensitivity? Sensitivity {
            get { return v.Sensitivity; }
            set { v.Sensitivity = value; }
        }

        [EssentialField(ItemValidateResult.TimeOnly)]
        [DataMember]
        public NullableDate StartDate {
            get { return v.StartDate; }
            set { v.StartDate = value; }
        }

        [DataMember]
        [EssentialField]
        public TaskStatus Status {
            get { return v.Status; }
            set { v.Status = value; }
        }

        [DataMember]
        [EssentialField]
        public string Subject {
            get { return string.IsNullOrWhiteSpace(v.Subject) ? null : v.Subject; }
            set { v.Subject = value; }
        }

        /// <summary>
        /// The base item this processor class wraps. Refer to the class <see cref="OutlookTaskInfo"/>.
        /// </summary>
        public new OutlookTaskInfo BaseItem {
            get {
                // The base was built with an OutlookTaskInfo, so this cast narrows back to the
                // wrapped task's type.
                return (OutlookTaskInfo) base.BaseItem;
            }
        }

    }
}
