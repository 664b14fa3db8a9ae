/*
 * Resolves an address-book address that is not in SMTP form into another address read from
 * Outlook's address lists. The first lookup that needs it walks every address list and entry of
 * the Outlook session over COM, filling a dictionary keyed by each entry's Address. Later calls
 * only read that dictionary under the same lock. The Outlook application object is either passed
 * to the constructor or fetched lazily on first use.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.Outlook
{
	[DefaultService(typeof(IOutlookSyncContext), true)]
	public class OutlookSyncContext : IOutlookSyncContext
	{
		public OutlookSyncContext()
		{
		}

		public OutlookSyncContext(object outlookRef)
		{
			this.outlookApp = outlookRef;
		}

		private object OutlookApp 
		{ 
			get 
			{ 
				// Fetched once and kept in the field, so a non-null reference given to the
				// constructor is kept.
				return this.outlookApp = this.outlookApp ?? OutlookWorker.GetOutlookApp(); 
			} 
		}

		public string GetSmtpAddress(string emailAddress, string emailAddressType)
		{
			if (string.IsNullOrWhiteSpace(emailAddress))
			{
				return emailAddress;
			}

			if (emailAddressType == "SMTP" || emailAddress.Contains('@'))
			{
				return emailAddress;
			}

			if (!cached)
			{
				lock (lockCache)
				{
					try
					{
						object outlookInstance = this.OutlookApp;

						object session = ComHelper.GetProperty(outlookInstance, "Session");

						if (session != null)
						{
							object addressLists = ComHelper.GetProperty(session, "AddressLists");

							if (addressLists != null)
							{
								var count = (int)ComHelper.GetProperty(addressLists, "Count");

								// The COM collections here are indexed from 1, so both loops run
								// from 1 through Count.
								for (int i = 1; i <= count; i++)
								{
									object entry = ComHelper.RunMethod(addressLists, "Item", new object[] { i });

									if (entry != null)
									{
										object addressEntries = ComHelper.GetProperty(entry, "AddressEntries");

										if (addressEntries != null)
										{
											var sub = (int)ComHelper.GetProperty(addressEntries, "Count");

											for (int j = 1; j <= sub; j++)
											{
												object single = ComHelper.RunMethod(addressEntries, "Item", new object[] { j });

												if (single != null)
												{
													var outlookAddress = (string)ComHelper.GetProperty(single, "Address");

													// Skips entries whose Address is blank or already
													// cached, so the first address list that holds an
													// address decides its mapping.
													if (!string.IsNullOrWhiteSpace(outlookAddress) && !exchangeAddressCache.ContainsKey(outlookAddress))
													{
														object accessor = ComHelper.GetProperty(single, "PropertyAccessor");

														if (accessor != null)
														{
															var exchangeAddress = (string)ComHelper.RunMethod(accessor, "GetProperty", new object[] { "http://schemas.microsoft.com/mapi/proptag/0x3A13001E" });

															if (!string.IsNullOrWhiteSpace(exchangeAddress) && exchangeAddress != outlookAddress)
															{
																exchangeAddressCache.Add(outlookAddress, exchangeAddress);
															}

															Marshal.ReleaseComObject(accessor);
														}
													}

													Marshal.ReleaseComObject(single);
												}
											}

											Marshal.ReleaseComObject(addressEntries);
										}

										Marshal.ReleaseComObject(entry);
									}
								}

								Marshal.ReleaseComObject(addressLists);
							}

							Marshal.ReleaseComObject(session);
						}
					}
					catch
					{
					}
					finally 
					{ 
						// Set even when the scan throws, so a failed scan is not retried and later
						// lookups use whatever entries were cached before the failure.
						cached = true; 
					}
				}
			}

			lock (lockCache)
			{
				if (exchangeAddressCache.ContainsKey(emailAddress))
				{
					return exchangeAddressCache[emailAddress];
				}
			}

			// A non-SMTP address with no cached mapping gives null, not the input.
			return null;
		}

		private object outlookApp;
		private bool cached;
		/// <summary>
		/// Maps Outlook Address values to the looked-up address; only the scan fills it, and it is
		/// read under lockCache.
		/// </summary>
		private readonly Dictionary<string, string> exchangeAddressCache = new Dictionary<string, string>();
		private readonly object lockCache = new object();
	}
}
