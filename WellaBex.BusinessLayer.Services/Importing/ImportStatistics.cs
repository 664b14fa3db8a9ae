/*
 * Collects the log of an import run: chapter captions, numbered messages, and
 * ImportStatisticsElement counters per object type. AddChapter or SetCurrentStatisticsElement must
 * be called before AddLog(string), because each message is stamped with the current element's
 * CurrentRecord. Numbered messages are also written to LogService.
 */
#region

using System;
using System.Collections.Generic;
using System.Globalization;
using static WellaBex.GCF;

#endregion

// ReSharper disable CheckNamespace
namespace WellaBex.BusinessLayer.Services.Importing
// ReSharper restore CheckNamespace
{
    [Serializable]
    public class ImportStatistics
    {
        /// <summary>
        /// Created on first use by EnsureLogs; a run with no chapters or messages leaves it null,
        /// and Logs then yields nothing.
        /// </summary>
        private List<string> allLogs;

        /// <summary>
        /// Not serialized, so after deserialization it is null and AddLog(string) throws until an
        /// element is set again.
        /// </summary>
        [NonSerialized]
        private ImportStatisticsElement statElement;

        /// <summary>
        /// Only the account counters exist from construction; the other elements below stay null
        /// until assigned.
        /// </summary>
        private readonly ImportStatisticsElement accounts = new ImportStatisticsElement
            {
                Caption = "Accounts"
            };

        public ImportStatisticsElement Accounts
        {
            get { return accounts; }
        }

        public ImportStatisticsElement Contacts { get; set; }

        public ImportStatisticsElement Opportunities { get; set; }

        public ImportStatisticsElement Activities { get; set; }

        public ImportStatisticsElement Quotations { get; set; }

        public ImportStatisticsElement Sales { get; set; }

        public ImportStatisticsElement Leads { get; set; }

        public string Exception { get; set; }

        /// <summary>
        /// Set by every numbered message, but not by chapter captions.
        /// </summary>
        public bool HasMessages { get; private set; }

        public IEnumerable<string> Logs
        {
            get
            {
                if (allLogs != null)
                {
                    foreach (string element in allLogs)
                    {
                        yield return element;
                    }
                }
            }
        }








        /// <summary>
        /// Makes the element current and logs its caption without a line number, so the messages
        /// that follow appear under it.
        /// </summary>
        public void AddChapter(ImportStatisticsElement element)
        {
            if (element == null)
            {
                throw new ArgumentNullException("element");
            }

            SetCurrentStatisticsElement(element);
            EnsureLogs().Add(element.Caption);
        }

      

      

        private List<string> EnsureLogs()
        {
            if (allLogs == null)
            {
                allLogs = new List<string>();
            }

            return allLogs;
        }

        private void AddLog(string msg, int lineID)
        {
            HasMessages = true;
            string result = string.Format(CultureInfo.CurrentCulture, "Source line {0:#,##0}: {1}", lineID,
                                          msg.Replace("%RECORD%",
                                                      lineID.ToString("#,##0", CultureInfo.CurrentCulture)));
            EnsureLogs().Add(result);

            LogService.LogInformation(result);
        }

        /// <summary>
        /// While a record is open, the current element's counter is one past the completed rows.
        /// </summary>
        private int GetCurrentLineId()
        {
            if (statElement == null)
            {
                throw new InvalidOperationException("Current element not set");
            }
            return statElement.CurrentRecord;
        }

        public void AddLog(Exception ex)
        {
            if (ex == null)
            {
                throw new ArgumentNullException("ex");
            }

            AddLog(ex.Message);
        }


        public void AddLog(string message)
        {
            AddLog(message, GetCurrentLineId());
        }


        public void SetCurrentStatisticsElement(ImportStatisticsElement element)
        {
            statElement = element;
        }
    }
}
