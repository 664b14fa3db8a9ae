/*
 * Links Outlook emails to records in the web API. It finds or creates the contact or lead behind a
 * recipient, posts the email as an activity and then uploads its attachments. It also checks
 * whether an email was already stored, searches contacts and accounts by name, and lists activity
 * types. Every call goes through the API workers and readers held in readonly fields, so one
 * instance shares their state across calls, including the activity worker's cache. Contacts and
 * leads are both returned as IActivityContainer through WrapContact and WrapLead.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using GCF;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
	/// <summary>
	/// Registered through GCF as the default IOutlookSyncUploadActivityFactory service.
	/// </summary>
	[DefaultService(typeof(IOutlookSyncUploadActivityFactory))]
	public class OutlookSyncUploadActivityFactory : IOutlookSyncUploadActivityFactory
	{
		#region constants
		/// <summary>
		/// Besides saving activities, this worker is passed as the IApiTimeAdjuster to every
		/// ContactManagerContactDataWrapper created here.
		/// </summary>
		private readonly ApiSyncWorkerActivities activityWorker = new ApiSyncWorkerActivities();
		private readonly ApiSyncWorkerBase<ApiContact> contactWorker = new ApiSyncWorkerBase<ApiContact>("contacts", "");
		private readonly ApiSyncWorkerBase<ApiAccount> accountWorker = new ApiSyncWorkerBase<ApiAccount>("accounts", "");
		private readonly ApiSyncWorkerLeads leadsWorker = new ApiSyncWorkerLeads();
		private readonly ApiReader attachmentsUploader = new ApiReader("objectattachments", "");
		private readonly ApiReader activityTypesReader = new ApiReader("activities/activitytypes", "");
		#endregion constants

		/// <summary>
		/// True when any activity with this ActivityId exists; no other field is compared.
		/// </summary>
		public bool CheckActivityExists(Guid id)
		{
			return activityWorker.Query(ApiReader.BuildFilter("ActivityId eq {0}", id)).Any();
		}

		/// <summary>
		/// Returns null in three cases: subject, date and email are all empty; no activity matches;
		/// or the matches have other ids. Otherwise it returns the contact name of the activity
		/// whose id equals the given id.
		/// </summary>
		public ActivityCheckData CheckActivityExists(Guid id, String subject, DateTime dateSent, String email)
		{
			StringBuilder queryFilter = new StringBuilder();
			if (!string.IsNullOrWhiteSpace(subject))
			{
				queryFilter.Append(ApiReader.BuildFilter("Description eq {0}", subject));
			}

			if (dateSent.IsValidDate())
			{
				if (queryFilter.Length > 0)
				{
					queryFilter.Append(" and ");
				}
				// The window is inclusive and one second wide on each side, for example dateSent
				// 10:00:05 matches CompletedDate from 10:00:04 to 10:00:06.
				queryFilter.Append(ApiReader.BuildFilter("CompletedDate ge {0} and CompletedDate le {1}", dateSent.AddSeconds(-1), dateSent.AddSeconds(1)));
			}

			if (!string.IsNullOrWhiteSpace(email))
			{
				if (queryFilter.Length > 0)
				{
					queryFilter.Append(" and ");
				}
				queryFilter.Append(ApiReader.BuildFilter("UsedCoord eq {0}", email));
			}

			// With no criteria no query is sent, so the method never scans every activity.
			if (queryFilter.Length > 0)
			{
				foreach (var activity in activityWorker.Query(queryFilter.ToString()))
				{
					// The filter can return other emails with the same subject, time and address,
					// so only an exact id match counts.
					if (activity.Id == id)
					{
						var result = new ActivityCheckData();

						// The query result may carry only ContactId without the contact itself, so
						// the contact is loaded separately.
						var contact = activity.Contact;
						if (contact == null && activity.ContactId.HasValue)
						{
							contact = contactWorker.LoadFromDatabase(activity.ContactId.Value);
						}

						if (contact != null)
						{
							var contactWrapper = new ContactManagerContactDataWrapper(contact, activityWorker, null);
							result.ContactName = contactWrapper.CommonObject.FullName;
						}

						// When no contact was found or its name is blank, the ContactId rendered
						// as text stands in for the name.
						if (string.IsNullOrWhiteSpace(result.ContactName))
						{
							result.ContactName = activity.ContactId.GetValueOrDefault().ToString();
						}

						return result;
					}
				}
			}

			return null;
		}

		/// <summary>
		/// Throws ArgumentNullException for a null data or contact. Attachments are uploaded only
		/// when the value returned by Post has no value, and that value is returned to the caller.
		/// </summary>
		public ExceptionInfo InsertEmail(ActivityData data, IActivityContainer contact, NameWithId? accountInfo)
		{
			if (contact == null) { throw new ArgumentNullException("contact"); }
			if (data == null) { throw new ArgumentNullException("data"); }

			var contactInfo = contact;

			// With neither id set, the recipient is not stored yet, so a new contact is created
			// and saved before the activity refers to it.
			if (contactInfo.LeadId == Guid.Empty && contactInfo.ContactId == Guid.Empty)
			{
				var newContact = contactWorker.CreateStub(Guid.NewGuid());

				newContact.Email = contact.Email;
				if (accountInfo.HasValue)
				{
					// NameWithId is a struct inside a nullable, so this is a copy; setting its Id
					// never changes the caller's argument.
					var accountIdAndName = accountInfo.Value;
					// An account given only by name is looked up by its trimmed name and created
					// when no match exists.
					if (accountIdAndName.Id == Guid.Empty && !String.IsNullOrEmpty(accountIdAndName.Name))
					{
						var foundAccount = accountWorker.Query(ApiReader.BuildFilter("Name eq {0}", accountIdAndName.Name.Trim())).FirstOrDefault();
						if (foundAccount != null)
						{
							accountIdAndName.Id = foundAccount.AccountId;
						}

						if (accountIdAndName.Id == Guid.Empty)
						{
							var newAccount = accountWorker.CreateStub(Guid.NewGuid());
							newAccount.Name = accountIdAndName.Name;
							// The account is saved first so its id exists when it is assigned to
							// the new contact.
							accountWorker.SaveChanges();
							accountIdAndName.Id = newAccount.AccountId;
						}
					}
					if (accountIdAndName.Id != Guid.Empty)
					{
						newContact.AccountId = accountIdAndName.Id;
					}
				}

				// GetName uses the container's Name, or puts the email address into FirstName when
				// Name is blank.
				newContact.CommonName = GetName(contact);
				// Rewrapping makes the steps below read the new contact's ContactId and Email
				// instead of the empty ids of the original container.
				contactInfo = Wrap(newContact);
				contactWorker.SaveChanges();
			}

			// A caller-supplied id is kept, which lets CheckActivityExists find this activity
			// later by the same id.
			var activityId = data.Id == Guid.Empty ? Guid.NewGuid() : data.Id;
			var activity = activityWorker.CreateStub(activityId);
			activityWorker.DropCache(activityId);
			activity.ActivityTypeId = data.ActivityTypeId;
			activity.Description = data.Subject;
			activity.ContactId = contactInfo.ContactId;
			// A lead has no ContactId, so the activity is tied to the lead through the source
			// object type and id.
			if (contactInfo.LeadId != Guid.Empty && activity.ContactId == Guid.Empty)
			{
				activity.SourceObjectTypeID = ObjectTypeID.LeadID;
				activity.SourceObjectID = contactInfo.LeadId;
			}
			activity.UsedCoord = contactInfo.Email;
			activity.Notes = data.Body;
			activity.CompletedDate = data.CompletedDate;
			var result = activityWorker.Post(activity, "/CreateEmail");

			// Attachments are keyed by activity.Id, so they are only sent after the activity was
			// created.
			if (!result.HasValue)
			{
				var attachments = new List<string>();
				if (!string.IsNullOrWhiteSpace(data.MainAttachmentPath))
				{
					attachments.Add(data.MainAttachmentPath);
				}
				if (data.AdditionalAttachments != null)
				{
					attachments.AddRange(data.AdditionalAttachments);
				}
				foreach (var attachment in attachments)
				{
					// Each file is read whole into memory, and its length is sent as
					// invariant-culture digits next to the bytes.
					var fileContent = FileServices.ReadAllBytes(attachment);
					attachmentsUploader.PostFile(
						"/upload",
						new[]
						{
							new KeyValuePair<string, string>("sourceObjectTypeId", ObjectTypeID.ActivityID.ToString()),
							new KeyValuePair<string, string>("sourceObjectId", activity.Id.ToString()),
							new KeyValuePair<string, string>("fileLen", fileContent.Length.ToString("0", CultureInfo.InvariantCulture))
						},
						fileContent,
						"file",
						Path.GetFileName(attachment)
						);
				}
			}

			return result;
		}

		/// <summary>
		/// A null input gives null, which lets LoadContact return null when neither a contact nor a
		/// lead exists.
		/// </summary>
		private IActivityContainer Wrap(ApiContact contact)
		{
			if (contact == null)
			{
				return null;
			}

			return new WrapContact(contact, activityWorker);
		}

		private IActivityContainer Wrap(ApiLead lead)
		{
			if (lead == null)
			{
				return null;
			}

			return new WrapLead(lead);
		}

		/// <summary>
		/// LeadId is always empty here, so InsertEmail links the activity through ContactId.
		/// </summary>
		class WrapContact : IActivityContainer
		{
			private readonly ContactManagerContactDataWrapper _data;

			public WrapContact(ApiContact contact, IApiTimeAdjuster apiAdjuster)
			{
				_data = new ContactManagerContactDataWrapper(contact, apiAdjuster, null);
			}

			public string Email
			{
				get { return _data.ApiContact.Email; }
			}

			public Guid Id
			{
				get { return _data.ApiContact.Id; }
			}

			public string CompanyName
			{
				get { return _data.AccountName; }
			}

			public string Name
			{
				get { return _data.CommonObject.FullName; }
			}

			public Guid ContactId
			{
				get { return _data.ApiContact.ContactId; }
			}

			public Guid LeadId
			{
				get { return Guid.Empty; }
			}
		}

		/// <summary>
		/// ContactId is always empty here, so InsertEmail links the activity to the lead through
		/// its source fields.
		/// </summary>
		class WrapLead : IActivityContainer
		{
			private readonly ApiLead _lead;

			public WrapLead(ApiLead lead)
			{
				_lead = lead;
			}

			public string CompanyName
			{
				get
				{
					return _lead.CompanyName;
				}
			}

			public string Email
			{
				get { return _lead.Email; }
			}

			public Guid Id
			{
				get
				{
					return _lead.Id;
				}
			}

			public string Name
			{
				get
				{
					// The full name is built by CContact from the lead's first and last name, so
					// contacts and leads are formatted alike.
					return new CContact
					{
						CommonName = new CContactName
							{
								FirstName = _lead.FirstName,
								LastName = _lead.LastName
							}
					}.FullName;
				}
			}

			public Guid ContactId
			{
				get { return Guid.Empty; }
			}

			public Guid LeadId
			{
				get { return _lead.Id; }
			}
		}

		/// <summary>
		/// Contacts are tried first, then a lead with the same id.
		/// </summary>
		public IActivityContainer LoadContact(Guid id)
		{
			var contact = contactWorker.LoadFromDatabase(id);
			if (contact != null)
			{
				return Wrap(contact);
			}

			return Wrap(leadsWorker.LoadFromDatabase(id));
		}

		public IActivityContainer FindContact(EmailRecipientInfo email)
		{
			string emailAddress = email.Email;
			var useName = GetName(email);
			// With a blank display name GetName stores the address as FirstName; clearing it stops
			// the address being searched as a name.
			if (useName.FirstName == email.Email)
			{
				useName.FirstName = null;
			}

			return FindContactByEmailAndName(emailAddress, useName);
		}

		/// <summary>
		/// A record matches by email, or by name when it has no email. Example: mail m, first Ann,
		/// last Lee gives the contact filter "Email eq m or Coords/any(...) or (FirstName eq Ann
		/// and LastName eq Lee and (Email eq null or Email eq ''))". Leads use only their Email
		/// field. Without a mail address, the name filter alone is used, with no parentheses.
		/// Contacts win over leads. Within the results, a case-insensitive exact email match wins
		/// over the first record returned. Returns null when nothing matches or both inputs are
		/// empty.
		/// </summary>
		public IActivityContainer FindContactByEmailAndName(string mailAddress, CContactName useName)
		{
			string contactFilters = string.IsNullOrWhiteSpace(mailAddress) ? null : ApiReader.BuildFilter("Email eq {0} or Coords/any(c: c/Coord eq {0})", mailAddress);
			string leadFilters = string.IsNullOrWhiteSpace(mailAddress) ? null : ApiReader.BuildFilter("Email eq {0}", mailAddress);

			var sb = new StringBuilder();
			if (!string.IsNullOrWhiteSpace(useName.FirstName))
			{
				sb.Append(ApiReader.BuildFilter("FirstName eq {0}", useName.FirstName));
			}
			if (!string.IsNullOrWhiteSpace(useName.LastName))
			{
				if (sb.Length > 0) { sb.Append(" and "); }
				sb.Append(ApiReader.BuildFilter("LastName eq {0}", useName.LastName));
			}

			// A name alone never picks a record that has a different, non-empty address.
			if (!string.IsNullOrWhiteSpace(mailAddress) && sb.Length > 0)
			{
				sb.Append(ApiReader.BuildFilter(" and (Email eq null or Email eq '')"));
			}

			var contactQuery = contactFilters ?? "";
			var leadQuery = leadFilters ?? "";
			if (sb.Length > 0)
			{
				if (contactQuery.Length > 0)
				{
					contactQuery += " or (";
					leadQuery += " or (";
					sb.Append(')');
				}
				var subFiltersString = sb.ToString();
				leadQuery += subFiltersString;
				contactQuery += subFiltersString;
			}

			if (!string.IsNullOrWhiteSpace(contactQuery))
			{
				var contacts = contactWorker.Query(contactQuery).ToArray();
				if (contacts.Any())
				{
					return new WrapContact(contacts.FirstOrDefault(c => string.Equals(c.Email, mailAddress, StringComparison.InvariantCultureIgnoreCase))
								?? contacts.FirstOrDefault(), activityWorker);
				}
			}

			if (!string.IsNullOrWhiteSpace(leadQuery))
			{
				var leads = leadsWorker.Query(leadQuery).ToArray();
				if (leads.Any())
				{
					return new WrapLead(
						leads.FirstOrDefault(c => String.Equals(c.Email, mailAddress, StringComparison.InvariantCultureIgnoreCase))
								?? leads.FirstOrDefault());
				}
			}

			return null;
		}

		private static CContactName GetName(IActivityContainer activityContainer)
		{
			return GetName(new EmailRecipientInfo { Email = activityContainer.Email, Name = activityContainer.Name });
		}

		/// <summary>
		/// A blank display name yields the address as FirstName; otherwise CContact parses the
		/// display name through EditableFullName into name parts.
		/// </summary>
		private static CContactName GetName(EmailRecipientInfo email)
		{
			if (string.IsNullOrWhiteSpace(email.Name)) { return new CContactName { FirstName = email.Email }; }

			var ct = new CContact { EditableFullName = email.Name };
			return ct.CommonName;
		}

		/// <summary>
		/// The stub is not saved here; InsertEmail creates and saves a real contact for it because
		/// its ids are empty.
		/// </summary>
		public IActivityContainer CreateStub(EmailRecipientInfo email)
		{
			var resultContact = new ApiContact { Email = email.Email };
			resultContact.CommonName = GetName(email);
			return Wrap(resultContact);
		}

		/// <summary>
		/// Splits the mask on whitespace, skips empty tokens and drops case-insensitive duplicates.
		/// It yields the AND of the per-word filters, then the OR only if at least two distinct
		/// words remain. Example: " Ann Lee ann" keeps Ann and Lee and yields "f(Ann) and f(Lee)",
		/// then "f(Ann) or f(Lee)". An empty mask yields one empty string.
		/// </summary>
		private static IEnumerable<string> QueryFilters(string searchMask, Func<string, string> buildNameFilter)
		{
			var tokens = Regex.Split(searchMask, "\\s+");
			var set = new HashSet<string>(StringComparer.InvariantCultureIgnoreCase);
			var allCriteria = new List<string>();
			foreach (var token in tokens)
			{
				if (string.IsNullOrEmpty(token)) { continue; }
				if (set.Add(token))
				{
					var curCriteria = buildNameFilter(token);
					allCriteria.Add(curCriteria);
				}
			}

			foreach (var criteriaType in new[] { " and ", " or " })
			{
				yield return string.Join(criteriaType, allCriteria);
				if (set.Count < 2) { break; }
			}
		}

		/// <summary>
		/// The stricter AND query is tried first; the first query returning any rows wins. Results
		/// are capped at 50 and sorted by first and last name.
		/// </summary>
		public IActivityContainer[] GetMatchingContacts(string searchMask)
		{
			foreach (var query in QueryFilters(searchMask, BuildContactNameFilter))
			{
				var result = contactWorker.Query(query, "$orderby=FirstName,LastName&$top=50").Select(c => Wrap(c)).ToArray();
				if (result.Any()) { return result; }
			}

			return new IActivityContainer[0];
		}

		private static string BuildContactNameFilter(string namePart)
		{
			// Each word may appear anywhere in the first, last or prefix name, or in the account
			// name.
			return ApiReader.BuildFilter(
				"(substringof({0},FirstName) eq true or substringof({0},LastName) eq true or substringof({0},PrefixName) eq true or substringof({0},Account/Name) eq true)",
				namePart);
		}

		private static string BuildAccountNameFilter(string namePart)
		{
			return ApiReader.BuildFilter(
				"(substringof({0},Name) eq true)",
				namePart);
		}

		/// <summary>
		/// Each property writes through to namedObject, so the list read from the API can be handed
		/// out as CNamedObject directly. Order is narrowed to short on write.
		/// </summary>
		class ActivityTypeRead
		{
			internal readonly CNamedObject namedObject = new CNamedObject();
			public Guid ActivityTypeId
			{
				get { return namedObject.Id; }
				set { namedObject.Id = value; }
			}

			public string Name
			{
				get { return namedObject.Name; }
				set { namedObject.Name = value; }
			}

			public string Description
			{
				get { return namedObject.Description; }
				set { namedObject.Description = value; }
			}

			public int Order
			{
				get { return namedObject.Order; }
				set { namedObject.Order = (short)value; }
			}

			public bool Enabled
			{
				get { return namedObject.Enabled; }
				set { namedObject.Enabled = value; }
			}
		}

		public CNamedObject[] GetAvailableActivityTypes()
		{
			var query = activityTypesReader.QueryList<ActivityTypeRead>();
			// Only enabled types are kept. "Email" comes first, matched case-insensitively, and
			// the rest follow by Order.
			return
				query
				.Select(a => a.namedObject)
				.Where(n => n.Enabled)
				.OrderBy(n => string.Equals("Email", n.Name, StringComparison.OrdinalIgnoreCase) ? 0 : 1)
				.ThenBy(n => n.Order)
				.ToArray();
		}

		/// <summary>
		/// Same AND-then-OR search as contacts, over the account name only. Returns up to 50 name
		/// and id pairs sorted by name, or an empty array.
		/// </summary>
		public NameWithId[] GetMatchingAccounts(string searchMask)
		{
			foreach (var query in QueryFilters(searchMask, BuildAccountNameFilter))
			{
				var result =
					accountWorker
					.Query(query, "$orderby=Name&$top=50")
					.Select(c => new NameWithId(c.Name, c.AccountId))
					.ToArray();
				if (result.Any()) { return result; }
			}

			return new NameWithId[0];
		}
	}
}
