using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System;
using System.Collections.Generic;

namespace WellaBex.Integration.Outlook
{
	/// <summary>
	/// All suppored information about single contact to send email to
	/// </summary>
	public class EmailContactProcessor : EmailMessageBaseProcessor
	{
		private readonly EmailContact item;

		public EmailContactProcessor(EmailContact item) : base(item)
		{
			this.item = item;
		}

		public string Email
		{
			get { return item.Email; }
			set { item.Email = value; }
		}

		/// <summary>
		/// Full file path where messages should be saved instead of sending at all
		/// </summary>
		public string SaveMessageFileTo
		{
			get { return item.SaveMessageFileTo; }
			set { item.SaveMessageFileTo = value; }
		}

		public bool SaveMessageWithoutAttachments
		{
			get { return item.SaveMessageWithoutAttachments; }
			set { item.SaveMessageWithoutAttachments = value; }
		}

		public override IEnumerable<KeyValuePair<EmailRecipientInfo, int>> Recipients
		{
			get
			{
				if (!string.IsNullOrEmpty(Email))
				{
					foreach (var eachEmail in Email.Split(new char[] { ',', ';' }))
					{
						var trimmed = eachEmail.Trim();

						if (!string.IsNullOrEmpty(trimmed))
						{
							// Every address gets role 0, unlike the 1 to 3 roles that meeting
							// requests use.
							yield return new KeyValuePair<EmailRecipientInfo, int>(new EmailRecipientInfo()
							{
								Email = trimmed
							}, 0);
						}
					}
				}
			}
		}
	}
}
