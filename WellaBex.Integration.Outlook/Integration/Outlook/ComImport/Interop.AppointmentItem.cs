/*
 * Late-bound view of an Outlook appointment item. With InterfaceIsIDispatch, each call goes
 * through IDispatch::Invoke using the DispId on the accessor. The dispatch ID, not the C# name or
 * the member order, picks the Outlook property, so every DispId must match Outlook's own. The Guid
 * names the COM interface, and AutomationProxy(true) selects the standard automation marshaler for
 * calls across apartments. Enumerated Outlook settings come through as plain int, so callers
 * compare them with their own constants.
 */
using System;
using System.Runtime.InteropServices;
namespace WellaBex.Integration.Outlook.ComImport
{
	[Guid("00063033-0000-0000-C000-000000000046")]
	[AutomationProxy(true)]
	[ComImport]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _AppointmentItem
	{
		/// <summary>
		/// Both accessors repeat the property's DispId. A getter and setter with different IDs
		/// would read and write different Outlook properties.
		/// </summary>
		[DispId(33301)]
		bool AllDayEvent
		{
			[DispId(33301)]
			get;
			[DispId(33301)]
			set;
		}

		[DispId(34101)]
		string BillingInformation
		{
			[DispId(34101)]
			get;
			[DispId(34101)]
			set;
		}

		[DispId(37120)]
		string Body
		{
			[DispId(37120)]
			get;
			[DispId(37120)]
			set;
		}

		/// <summary>
		/// The raw integer busy state, with no enum to check the range. An out-of-range value is
		/// only rejected by Outlook when the property is set.
		/// </summary>
		[DispId(33285)]
		int BusyStatus
		{
			[DispId(33285)]
			get;
			[DispId(33285)]
			set;
		}

		[DispId(36865)]
		string Categories
		{
			[DispId(36865)]
			get;
			[DispId(36865)]
			set;
		}

		[DispId(34107)]
		string Companies
		{
			[DispId(34107)]
			get;
			[DispId(34107)]
			set;
		}

		[DispId(33350)]
		bool ConferenceServerAllowExternal
		{
			[DispId(33350)]
			get;
			[DispId(33350)]
			set;
		}

		[DispId(33353)]
		string ConferenceServerPassword
		{
			[DispId(33353)]
			get;
			[DispId(33353)]
			set;
		}

		/// <summary>
		/// Duration, Start and End describe the same time span, so writing one of them can change
		/// what the others return.
		/// </summary>
		[DispId(33299)]
		int Duration
		{
			[DispId(33299)]
			get;
			[DispId(33299)]
			set;
		}

	    
	    /// <summary>
	    /// DateTime values cross COM as OLE Automation DATE values.
	    /// </summary>
	    [DispId(33294)]
	    DateTime End { [DispId(33294)] get; [DispId(33294)] set; }

        

	    /// <summary>
	    /// The UTC counterpart of End, with its own DispId. Start and StartUTC are paired the same
	    /// way.
	    /// </summary>
	    [DispId(33385)]
	    DateTime EndUTC { [DispId(33385)] get; [DispId(33385)] set; }

        
		[DispId(62778)]
		bool ForceUpdateToAllAttendees
		{
			[DispId(62778)]
			get;
			[DispId(62778)]
			set;
		}

		[DispId(23)]
		int Importance
		{
			[DispId(23)]
			get;
			[DispId(23)]
			set;
		}

		[DispId(16350)]
		int InternetCodepage
		{
			[DispId(16350)]
			get;
			[DispId(16350)]
			set;
		}

		[DispId(33344)]
		bool IsOnlineMeeting
		{
			[DispId(33344)]
			get;
			[DispId(33344)]
			set;
		}

		[DispId(33288)]
		string Location
		{
			[DispId(33288)]
			get;
			[DispId(33288)]
			set;
		}

		/// <summary>
		/// Compare this with the olMeetingStatus values: 0 non-meeting, 1 meeting, 3 received, 5
		/// canceled, 7 received and canceled.
		/// </summary>
		[DispId(33303)]
		int MeetingStatus
		{
			[DispId(33303)]
			get;
			[DispId(33303)]
			set;
		}

		[DispId(26)]
		string MessageClass
		{
			[DispId(26)]
			get;
			[DispId(26)]
			set;
		}

		[DispId(34100)]
		string Mileage
		{
			[DispId(34100)]
			get;
			[DispId(34100)]
			set;
		}

		[DispId(33348)]
		bool NetMeetingAutoStart
		{
			[DispId(33348)]
			get;
			[DispId(33348)]
			set;
		}

		[DispId(33351)]
		string NetMeetingDocPathName
		{
			[DispId(33351)]
			get;
			[DispId(33351)]
			set;
		}

		[DispId(33347)]
		string NetMeetingOrganizerAlias
		{
			[DispId(33347)]
			get;
			[DispId(33347)]
			set;
		}

		[DispId(33346)]
		string NetMeetingServer
		{
			[DispId(33346)]
			get;
			[DispId(33346)]
			set;
		}

		[DispId(33345)]
		int NetMeetingType
		{
			[DispId(33345)]
			get;
			[DispId(33345)]
			set;
		}

		[DispId(33352)]
		string NetShowURL
		{
			[DispId(33352)]
			get;
			[DispId(33352)]
			set;
		}

		[DispId(34062)]
		bool NoAging
		{
			[DispId(34062)]
			get;
			[DispId(34062)]
			set;
		}

		[DispId(3587)]
		string OptionalAttendees
		{
			[DispId(3587)]
			get;
			[DispId(3587)]
			set;
		}

		/// <summary>
		/// The only read-only property here, so no setter DispId is declared.
		/// </summary>
		[DispId(61441)]
		object Parent
		{
			[DispId(61441)]
			get;
		}

		/// <summary>
		/// A plain int sent unchecked to Outlook; it takes effect only when ReminderSet is true.
		/// </summary>
		[DispId(34049)]
		int ReminderMinutesBeforeStart
		{
			[DispId(34049)]
			get;
			[DispId(34049)]
			set;
		}

		[DispId(34076)]
		bool ReminderOverrideDefault
		{
			[DispId(34076)]
			get;
			[DispId(34076)]
			set;
		}

		[DispId(34078)]
		bool ReminderPlaySound
		{
			[DispId(34078)]
			get;
			[DispId(34078)]
			set;
		}

		[DispId(34051)]
		bool ReminderSet
		{
			[DispId(34051)]
			get;
			[DispId(34051)]
			set;
		}

		[DispId(34079)]
		string ReminderSoundFile
		{
			[DispId(34079)]
			get;
			[DispId(34079)]
			set;
		}

	    
	    [DispId(33312)]
	    DateTime ReplyTime { [DispId(33312)] get; [DispId(33312)] set; }

        
		[DispId(3588)]
		string RequiredAttendees
		{
			[DispId(3588)]
			get;
			[DispId(3588)]
			set;
		}

		[DispId(3586)]
		string Resources
		{
			[DispId(3586)]
			get;
			[DispId(3586)]
			set;
		}

		[DispId(99)]
		bool ResponseRequested
		{
			[DispId(99)]
			get;
			[DispId(99)]
			set;
		}

		[DispId(64644)]
		string RTFBody
		{
			[DispId(64644)]
			get;
			[DispId(64644)]
			set;
		}

		[DispId(54)]
		int Sensitivity
		{
			[DispId(54)]
			get;
			[DispId(54)]
			set;
		}

	    
	    [DispId(33293)]
	    DateTime Start { [DispId(33293)] get; [DispId(33293)] set; }

        

	    [DispId(33384)]
	    DateTime StartUTC { [DispId(33384)] get; [DispId(33384)] set; }

        

		[DispId(55)]
		string Subject
		{
			[DispId(55)]
			get;
			[DispId(55)]
			set;
		}

		[DispId(61468)]
		bool UnRead
		{
			[DispId(61468)]
			get;
			[DispId(61468)]
			set;
		}
}
}
