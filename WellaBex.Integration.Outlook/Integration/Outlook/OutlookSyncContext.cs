/*
 * Resolves e-mail addresses for Outlook sync from a cache built out of Outlook's address book.
 * GetSmtpAddress passes blank values and anything containing '@' straight back. For other values
 * it first fills the cache through FillAddressCaches, which walks every address list and entry of
 * the lazily obtained Outlook application and records each entry's Address against a second value
 * read through its PropertyAccessor. The dictionary and its filled flag are shared by all calls on
 * the instance, with lockCache guarding both the fill and the lookups.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GCF;
using WellaBex.Integration.Outlook.OutlookSync;
using System.Runtime.InteropServices;
using WellaBex.Integration.Outlook;

namespace WellaBex.Integration.Outlook
{
    [DefaultService(typeof(IOutlookSyncContext), true)]
    public class OutlookSyncContext : IOutlookSyncContext
    {
        object outlookApp;

        public OutlookSyncContext() { }

        public OutlookSyncContext(object outlookRef)
        {
            this.outlookApp = outlookRef;
        }

        /// <summary>
        /// Gets the Outlook application on first use when none was passed to the constructor, and
        /// keeps it for later calls.
        /// </summary>
        object OutlookApp
        {
            get {
                return outlookApp = (outlookApp ?? OutlookWorker.GetOutlookApp());
            }
        }

        #region Properties cache

        /// <summary>
        /// Any exception ends the walk silently and keeps whatever pairs were added so far. The
        /// finally block still marks the cache as filled, so a failed walk is not retried.
        /// </summary>
        void FillAddressCaches()
        {
            try {
                object oOutlook = OutlookApp;
                object oNS = ComHelper.GetProperty(oOutlook, "Session");
                if (oNS != null) {
                    object oAdresses = ComHelper.GetProperty(oNS, "AddressLists");
                    if (oAdresses != null) {
                        int adressListsCount = (int)ComHelper.GetProperty(oAdresses, "Count");
                        // Outlook collections are 1-based, so both loops run from 1 to Count
                        // inclusive, and each COM object taken from them is released once its data
                        // has been read.
                        for (int i = 1; i <= adressListsCount; i++) {
                            object oAdressList = ComHelper.RunMethod(oAdresses, "Item", i);
                            if (oAdressList != null) {
                                object oAdressEntries = ComHelper.GetProperty(oAdressList, "AddressEntries");
                                if (oAdressEntries != null) {
                                    int addressEntriesCount = (int)ComHelper.GetProperty(oAdressEntries, "Count");
                                    for (int j = 1; j <= addressEntriesCount; j++) {
                                        object oAdressEntry = ComHelper.RunMethod(oAdressEntries, "Item", j);
                                        if (oAdressEntry != null) {
                                            string smtpAdr = (string)ComHelper.GetProperty(oAdressEntry, "Address");

                                            // Entries with a blank Address, or one already in the
                                            // cache, are skipped, so running the walk again adds
                                            // no duplicate keys.
                                            if (!string.IsNullOrWhiteSpace(smtpAdr)
                                                && !exchangeAddressCache.ContainsKey(smtpAdr)) {
                                                object oPropAccessor = ComHelper.GetProperty(oAdressEntry, "PropertyAccessor");
                                                if (oPropAccessor != null) {
                                                    string exchAdr = (string)ComHelper.RunMethod(oPropAccessor, "GetProperty", "http://schemas.microsoft.com/mapi/proptag/0x3A13001E");

                                                    // The pair is stored only when the second value is
                                                    // non-blank and differs from Address, so entries
                                                    // whose two values match never appear in the cache.
                                                    if (!string.IsNullOrWhiteSpace(exchAdr) && exchAdr != smtpAdr) {
                                                        exchangeAddressCache.Add(smtpAdr, exchAdr);
                                                    }

                                                    Marshal.ReleaseComObject(oPropAccessor);
                                                }
                                            }
                                            Marshal.ReleaseComObject(oAdressEntry);
                                        }
                                    }
                                    Marshal.ReleaseComObject(oAdressEntries);
                                }
                                Marshal.ReleaseComObject(oAdressList);
                            }
                        }
                        Marshal.ReleaseComObject(oAdresses);
                    }
                    Marshal.ReleaseComObject(oNS);
                }
            }
            catch {
            }
            finally {
                cached = true;
            }
        }

        bool cached;
        readonly Dictionary<string, string> exchangeAddressCache = new Dictionary<string, string>();
        readonly object lockCache = new object();

        #endregion

        public string GetSmtpAddress(string emailAddress, string emailAddressType)
        {
            if (string.IsNullOrWhiteSpace(emailAddress)) {
                return emailAddress;
            }
            if (emailAddress == "SMTP" || emailAddress.Contains('@')) {
                return emailAddress;
            }
            // The flag is read outside the lock, so the walk runs on the first lookup of a value
            // without '@'. Taking lockCache keeps it from interleaving with the dictionary reads
            // below.
            if (cached == false) {
                lock (lockCache) {
                    FillAddressCaches();
                }
            }

            lock (lockCache) {
                if (exchangeAddressCache.ContainsKey(emailAddress)) {
                    return exchangeAddressCache[emailAddress];
                }
            }

            // Null means the value is not in the cache, which also covers a failed address-book
            // walk.
            return null;
        }
    }
}
