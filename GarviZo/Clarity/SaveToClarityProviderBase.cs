using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using WellaBex;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace GarviZo.Clarity
{
	/// <summary>
	/// Saves mails to WellaBex as e-mail activities through the registered
	/// IOutlookSyncUploadActivityFactory. Each mail is filed against the other party: the sender of a
	/// received mail, the first recipient of a mail being sent or sent by the user. A mail tagged
	/// by a WellaBex mailto: link (user property WellaBexFileAs ending in "_" and 32 hex digits) is
	/// filed against that contact. The activity id is derived from the mail's EntryID, so a mail
	/// saved twice is found as already saved.
	/// </summary>
	public class SaveToClarityProviderBase : ISaveToClarityProvider
	{
		private const string PROP_FILE_TO_CS_AS = "WellaBexFileAs";

		/// <summary>
		/// What is kept of one mail: plain data only, so it can be used off Outlook's thread.
		/// </summary>
		private sealed class MailEntry
		{
			public ActivityData Activity;
			public EmailRecipientInfo Counterpart;
			public Guid FileAsContactId;
		}

		private readonly Outlook._Application outlookApplication;
		private readonly List<MailEntry> entries = new List<MailEntry>();
		private readonly List<string> tempFiles = new List<string>();
		private SynchronizationContext uiContext;
		private string ownAddress;
		private bool userCancelled;

		public SaveToClarityProviderBase(Outlook._Application outlookApplication)
		{
			this.outlookApplication = outlookApplication;
		}

		/// <summary>
		/// Reads a property late-bound (COM or plain object); null for a null object.
		/// </summary>
		public static object GetProperty(object o, string propName)
		{
			if (o == null)
				return null;
			return o.GetType().InvokeMember(propName, BindingFlags.GetProperty, null, o, null);
		}

		public int Count
		{
			get { return entries.Count; }
		}

		public DoSaveResult Result { get; private set; }

		public void AddInfo(Outlook._MailItem item)
		{
			bool isSent = Convert.ToBoolean(GetProperty(item, "Sent"));
			var sender = new EmailRecipientInfo {
				Email = (string)GetProperty(item, "SenderEmailAddress"),
				Name = (string)GetProperty(item, "SenderName"),
			};
			var entry = new MailEntry {
				Counterpart = sender,
				Activity = new ActivityData {
					Id = ActivityIdOf(item.EntryID),
					Subject = item.Subject,
					Body = (string)GetProperty(item, "Body"),
					CompletedDate = MailDateOf(item, isSent),
				},
			};
			if (!isSent || IsOwnAddress(sender.Email)) {
				Outlook.Recipients recipients = item.Recipients;
				if (recipients.Count > 0) {
					Outlook.Recipient r = recipients.Item(1);
					entry.Counterpart = new EmailRecipientInfo { Email = r.Address, Name = r.Name };
				}
			}
			entry.FileAsContactId = FileAsContactIdOf(item);
			// The mail itself goes with the activity as a .msg file; without it the activity is
			// saved with the text only.
			try {
				string path = Path.Combine(Path.GetTempPath(), entry.Activity.Id.ToString("n") + ".msg");
				item.GetType().InvokeMember("SaveAs", BindingFlags.InvokeMethod, null, item, new object[] { path, 3 /* olMSG */ });
				tempFiles.Add(path);
				entry.Activity.MainAttachmentPath = path;
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "Save to WellaBex: the mail is saved without its .msg file");
			}
			entries.Add(entry);
		}

		public void PrepareBackgroundOperation()
		{
			// Dialogs asked for in the background are shown on this (Outlook's) thread.
			uiContext = SynchronizationContext.Current;
		}

		public void ExecuteBackgroundOperation()
		{
			int countOk = 0, countError = 0;
			var errors = new List<string>();
			try {
				IOutlookSyncUploadActivityFactory factory;
				WellaBex.GCF.GetService(out factory);
				IConvertOutlookMessageToActivityWorkerUIProvider uiProvider;
				WellaBex.GCF.GetService(out uiProvider, true);
				foreach (var entry in entries) {
					try {
						string error = SaveOne(factory, uiProvider, entry);
						if (error == null) {
							countOk++;
						} else if (error.Length > 0) {
							countError++;
							errors.Add(error);
						}
					} catch (Exception ex) {
						GCF.LogService.Log(ex, "Save to WellaBex: " + entry.Activity.Subject);
						countError++;
						errors.Add(ex.Message);
					}
				}
			} catch (Exception ex) {
				GCF.LogService.Log(ex, "Save to WellaBex");
				countError = entries.Count - countOk;
				errors.Add(ex.Message);
			}
			if (countOk == 0 && countError == 0 && !userCancelled) {
				Result = null;
			} else {
				Result = new DoSaveResult {
					CountOk = countOk,
					CountError = countError,
					ErrorMessage = countOk == 0 ? string.Join(Environment.NewLine, errors) : null,
				};
			}
		}

		public void PostProcessBackgroundOperation()
		{
			foreach (string path in tempFiles) {
				try {
					File.Delete(path);
				} catch (Exception ex) {
					GCF.LogService.Log(ex, "");
				}
			}
			tempFiles.Clear();
		}

		/// <summary>
		/// Null when saved, "" when skipped (already saved, or cancelled by the user), else the error.
		/// </summary>
		private string SaveOne(IOutlookSyncUploadActivityFactory factory, IConvertOutlookMessageToActivityWorkerUIProvider uiProvider, MailEntry entry)
		{
			var activity = entry.Activity;
			var existing = factory.CheckActivityExists(activity.Id, activity.Subject, activity.CompletedDate.GetValueOrDefault(), entry.Counterpart.Email);
			if (existing != null) {
				GCF.LogService.Log("Save to WellaBex: '{0}' is already saved for {1}", activity.Subject, existing.ContactName);
				return "";
			}
			IActivityContainer contact = entry.FileAsContactId != Guid.Empty ? factory.LoadContact(entry.FileAsContactId) : null;
			if (contact == null)
				contact = factory.FindContact(entry.Counterpart);
			IActivityContainer suggested = contact == null ? factory.CreateStub(entry.Counterpart) : null;
			NameWithId? account = null;
			if (uiProvider != null && (uiProvider.AlwaysAskUser || contact == null)) {
				bool confirmed = false;
				RunOnUiThread(() => {
					using (var ui = uiProvider.CreateUI()) {
						ui.Activity = activity;
						ui.Contact = contact;
						ui.SuggestedCreateContact = suggested;
						ui.NewContactRequested = contact == null;
						confirmed = ui.Confirm();
						if (confirmed) {
							contact = ui.Contact;
							if (ui.NewContactRequested)
								account = ui.NewAccount;
						}
					}
				});
				if (!confirmed) {
					userCancelled = true;
					return "";
				}
			}
			// With no one to ask, a mail from an unknown address goes to a new contact.
			if (contact == null)
				contact = suggested;
			if (contact == null)
				return string.Format("'{0}': no contact for {1}", activity.Subject, entry.Counterpart.Email);
			ExceptionInfo result = factory.InsertEmail(activity, contact, account);
			if (result.HasValue)
				return string.Format("'{0}': {1}", activity.Subject, result.UserFriendlyError ?? result.TechnicalError);
			return null;
		}

		private void RunOnUiThread(Action action)
		{
			if (uiContext == null || uiContext == SynchronizationContext.Current) {
				action();
				return;
			}
			Exception error = null;
			uiContext.Send(delegate {
				try {
					action();
				} catch (Exception ex) {
					error = ex;
				}
			}, null);
			if (error != null)
				throw error;
		}

		private bool IsOwnAddress(string address)
		{
			if (ownAddress == null) {
				try {
					object session = GetProperty(outlookApplication, "Session");
					ownAddress = Convert.ToString(GetProperty(GetProperty(session, "CurrentUser"), "Address")) ?? "";
				} catch (Exception ex) {
					GCF.LogService.Log(ex, "Save to WellaBex: the current user's address is not known");
					ownAddress = "";
				}
			}
			return ownAddress.Length > 0 && string.Equals(ownAddress, address, StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// The sent time of a sent mail, else the received time; Outlook gives 4501-01-01 for "none",
		/// and then the current time is used.
		/// </summary>
		private static DateTime MailDateOf(object item, bool isSent)
		{
			foreach (string prop in isSent ? new[] { "SentOn", "ReceivedTime" } : new[] { "ReceivedTime" }) {
				object value = GetProperty(item, prop);
				if (value is DateTime && ((DateTime)value).Year > 1900 && ((DateTime)value).Year < 4500)
					return (DateTime)value;
			}
			return DateTime.Now;
		}

		/// <summary>
		/// The same mail always gives the same id; a mail with no EntryID gets a new one.
		/// </summary>
		private static Guid ActivityIdOf(string entryId)
		{
			if (string.IsNullOrEmpty(entryId))
				return Guid.NewGuid();
			using (var md5 = MD5.Create()) {
				return new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(entryId)));
			}
		}

		private static Guid FileAsContactIdOf(Outlook._MailItem item)
		{
			Outlook.UserProperties props = item.UserProperties;
			if (props == null)
				return Guid.Empty;
			for (int j = 1; j <= props.Count; j++) {
				Outlook.UserProperty p = props.Item(j);
				if (p.Name == PROP_FILE_TO_CS_AS) {
					var m = Regex.Match(Convert.ToString(p.Value) ?? "", "_([0-9a-fA-F]{32})\\s*$");
					if (m.Success)
						return Guid.ParseExact(m.Groups[1].Value, "n");
				}
			}
			return Guid.Empty;
		}
	}
}
