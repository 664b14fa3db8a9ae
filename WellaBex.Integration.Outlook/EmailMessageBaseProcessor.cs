/*
 * Wraps a shared message contract and exposes its body, subject, attachment and image fields as
 * pass-through properties, so every setter writes straight into the object returned by SourceItem.
 * Subclasses supply the recipients as pairs of a recipient and an integer type, and may override
 * the Outlook item class. AddAttachments takes a COM message object and attaches this message's
 * FileData entries to it, after FileDataProcessor has turned them into files on disk.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System.Runtime.Serialization;
using System.Runtime.InteropServices;

namespace WellaBex.Integration.Outlook
{
	public abstract class EmailMessageBaseProcessor
	{
		private readonly EmailMessageBase item;

		public EmailMessageBaseProcessor(EmailMessageBase item)
		{
			this.item = item;
		}

		public string PlainBody
		{
			get { return item.PlainBody; }
			set { item.PlainBody = value; }
		}

		public string HtmlBody
		{
			get { return item.HtmlBody; }
			set { item.HtmlBody = value; }
		}

		public string Subject
		{
			get { return item.Subject; }
			set { item.Subject = value; }
		}

		/// <summary>
		/// Extension of types
		/// </summary>
		public virtual MailClass MailClass
		{
			// Subclasses that wrap other item kinds override this; plain messages stay MailItem.
			get { return MailClass.MailItem; }
		}

		/// <summary>
		/// Returns list of recipients and thier types for this message
		/// </summary>
		public abstract IEnumerable<KeyValuePair<EmailRecipientInfo, int>> Recipients
		{
			get;
		}

		/// <summary>
		/// Access to wrapped original object
		/// </summary>
		public EmailMessageBase SourceItem
		{
			get { return item; }
		}

		/// <summary>
		/// Files objects
		/// </summary>
		[DataMember]
		public FileData[] Attachments
		{
			get { return item.Attachments; }
			set { item.Attachments = value; }
		}

		/// <summary>
		/// Images referenced inside email's body
		/// </summary>
		[DataMember]
		public FileData[] Images
		{
			get { return item.Images; }
			set { item.Images = value; }
		}

		/// <summary>
		/// Does nothing when there are no attachments. A file whose Add call throws is skipped
		/// silently so the remaining files still get attached, while any other failure is logged.
		/// Each returned attachment object is released at once.
		/// </summary>
		public void AddAttachments(object comMessage)
		{
			if (Attachments != null && Attachments.Any())
			{
				object oAttachmentsToAdd = null;

				try
				{
					oAttachmentsToAdd = ComHelper.GetProperty(comMessage, "Attachments");

					foreach (var file in FileDataProcessor.GetFiles(Attachments))
					{
						object oAttachment = null;
						try
						{
							oAttachment = ComHelper.RunMethod(oAttachmentsToAdd, "Add", new object[] { file.FullName, 1, 1, "" });
						}
						catch 
						{
						}

						if (oAttachment != null)
						{
							Marshal.ReleaseComObject(oAttachment);
						}
					}

					Marshal.ReleaseComObject(oAttachmentsToAdd);
					// Cleared after release so the finally block does not release the collection a
					// second time.
					oAttachmentsToAdd = null;
				}
				catch (Exception ex)
				{
					GCF.LogService.Log(ex, string.Empty);
				}
				finally
				{
					if (oAttachmentsToAdd != null)
					{
						Marshal.ReleaseComObject(oAttachmentsToAdd);
					}
				}
			}
		}
	}
}
