/*
 * Wraps a MeetingRequest contract for sending as an Outlook meeting or task request, and passes
 * the attendee, location and time properties straight through to the wrapped object. The request
 * type picks the mail class. The three attendee arrays are flattened into one recipient sequence
 * tagged with an integer type, in the shape the base class's Recipients property exposes.
 */
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook
{
	/// <summary>
	/// Wrapper around outlook meeting request/task request object to be 
	/// serializable, Outlook-independent and have its own domain logic
	/// </summary>
	public class MeetingRequestProcessor : EmailMessageBaseProcessor
	{
		private readonly MeetingRequest item;

		public MeetingRequestProcessor(MeetingRequest request) : base(request)
		{
			this.item = request;
		}

		[DataMember]
		public EmailRecipientInfo[] RequiredAttendees
		{
			get { return item.RequiredAttendees; }
			set { item.RequiredAttendees = value; }
		}

		[DataMember]
		public EmailRecipientInfo[] OptionalAttendees
		{
			get { return item.OptionalAttendees; }
			set { item.OptionalAttendees = value; }
		}

		[DataMember]
		public EmailRecipientInfo[] Resources
		{
			get { return item.Resources; }
			set { item.Resources = value; }
		}

		[DataMember]
		public string Location
		{
			get { return item.Location; }
			set { item.Location = value; }
		}

		[DataMember]
		public DateTime Start
		{
			get { return item.Start; }
			set { item.Start = value; }
		}

		[DataMember]
		public DateTime End
		{
			get { return item.End; }
			set { item.End = value; }
		}

		[DataMember]
		public bool AllDayEvent
		{
			get { return item.AllDayEvent; }
			set { item.AllDayEvent = value; }
		}

		/// <summary>
		/// Extends original outlook item type
		/// </summary>
		public override MailClass MailClass
		{
			get
			{
				// Any request type other than Task gives MeetingRequest.
				if (item.RequestType == RequestType.Task)
				{
					return MailClass.TaskRequest;
				}
				else
				{
					return MailClass.MeetingRequest;
				}
			}
		}

		/// <summary>
		/// Access to wrapped original object
		/// </summary>
		public new MeetingRequest SourceItem
		{
			// Hides the base property only to narrow its type; both return the same object, since
			// the constructor passes one reference to the base and to this field.
			get { return item; }
		}

		/// <summary>
		/// Returns list of recipients and thier types for this message
		/// </summary>
		public override IEnumerable<KeyValuePair<EmailRecipientInfo, int>> Recipients
		{
			// Yields required attendees with 1, then optional attendees with 2, then resources
			// with 3, and skips any null array. For example, two required attendees, a null
			// optional array and one resource give (r1,1), (r2,1), (res,3).
			get
			{
				if (RequiredAttendees != null)
				{
					foreach (var attendee in RequiredAttendees)
					{
						yield return new KeyValuePair<EmailRecipientInfo, int>(attendee, 1);
					}
				}

				if (OptionalAttendees != null)
				{
					foreach (var attendee in OptionalAttendees)
					{
						yield return new KeyValuePair<EmailRecipientInfo, int>(attendee, 2);
					}
				}

				if (Resources != null)
				{
					foreach (var resource in Resources)
					{
						yield return new KeyValuePair<EmailRecipientInfo, int>(resource, 3);
					}
				}
			}
		}
	}
}
