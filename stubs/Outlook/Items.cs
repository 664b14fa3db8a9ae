// Stand-in for Outlook's Items collection of a folder: a snapshot of the folder's items that can be walked
// (GetFirst/GetNext, Item), sorted, restricted with a "[Field] >= 'value' AND [Field] <= 'value'" filter, and added to.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Outlook
{
    public class Items : System.Collections.IEnumerable
    {
        readonly MAPIFolder folder;
        List<OutlookItem> items;
        int position = -1;

        internal Items(MAPIFolder folder)
        {
            this.folder = folder;
            items = folder.Data.LoadAll().Select(d => OutlookItem.Wrap(folder.Session, d)).ToList();
        }

        Items(MAPIFolder folder, List<OutlookItem> items)
        {
            this.folder = folder;
            this.items = items;
        }

        public int Count { get { return items.Count; } }
        public MAPIFolder Parent { get { return folder; } }
        public bool IncludeRecurrences { get; set; }

        public object Item(object Index)
        {
            return items[Convert.ToInt32(Index) - 1];
        }

        public object GetFirst()
        {
            position = 0;
            return position < items.Count ? items[position] : null;
        }

        public object GetNext()
        {
            position++;
            return position >= 0 && position < items.Count ? items[position] : null;
        }

        /// <summary>A new, unsaved item in the folder: 0 mail, 1 appointment, 2 contact, 3 task (OlItemType); none for the folder's kind.</summary>
        public object Add(object Type)
        {
            string messageClass = null;
            if (Type != null && !(Type is System.Reflection.Missing))
            {
                switch (Convert.ToInt32(Type))
                {
                    case 0: messageClass = "IPM.Note"; break;
                    case 1: messageClass = "IPM.Appointment"; break;
                    case 2: messageClass = "IPM.Contact"; break;
                    case 3: messageClass = "IPM.Task"; break;
                }
            }
            return folder.CreateItem(messageClass);
        }

        public object Add()
        {
            return folder.CreateItem(null);
        }

        /// <summary>Sorts by a "[Field]" property; Descending true reverses.</summary>
        public void Sort(string Property, object Descending = null)
        {
            string field = Property.Trim().TrimStart('[').TrimEnd(']');
            var sorted = items.OrderBy(i => i.MapiData.Get(field) as IComparable, Comparer<IComparable>.Default).ToList();
            if (Descending is bool && (bool)Descending) sorted.Reverse();
            items = sorted;
            position = -1;
        }

        /// <summary>The items that pass every "[Field] op 'value'" term joined by AND.</summary>
        public Items Restrict(string Filter)
        {
            var terms = Regex.Matches(Filter, @"\[(?<f>[^\]]+)\]\s*(?<op>>=|<=|<>|=|>|<)\s*'(?<v>[^']*)'");
            if (terms.Count == 0 || Regex.IsMatch(Filter, @"\bOR\b", RegexOptions.IgnoreCase))
            {
                throw new ArgumentException("Filter not supported: " + Filter);
            }
            IEnumerable<OutlookItem> result = items;
            foreach (Match t in terms)
            {
                string field = t.Groups["f"].Value, op = t.Groups["op"].Value, text = t.Groups["v"].Value;
                result = result.Where(i => Compare(i.MapiData.Get(field), op, text)).ToList();
            }
            return new Items(folder, result.ToList()) { IncludeRecurrences = IncludeRecurrences };
        }

        static bool Compare(object value, string op, string text)
        {
            int c;
            if (value is DateTime)
            {
                c = ((DateTime)value).CompareTo(DateTime.Parse(text, CultureInfo.CurrentCulture));
            }
            else if (value is int || value is bool)
            {
                c = Convert.ToInt32(value).CompareTo(Convert.ToInt32(text, CultureInfo.InvariantCulture));
            }
            else
            {
                c = string.Compare(Convert.ToString(value, CultureInfo.CurrentCulture) ?? "", text, StringComparison.CurrentCultureIgnoreCase);
            }
            switch (op)
            {
                case ">=": return c >= 0;
                case "<=": return c <= 0;
                case ">": return c > 0;
                case "<": return c < 0;
                case "<>": return c != 0;
                default: return c == 0;
            }
        }

        public System.Collections.IEnumerator GetEnumerator()
        {
            return items.GetEnumerator();
        }
    }
}
