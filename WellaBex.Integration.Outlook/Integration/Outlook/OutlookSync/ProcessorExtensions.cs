/*
 * Maps a UserDefinedProperty name to dotted form: each '#', ',' or '_' becomes '.', then edge dots
 * and spaces are trimmed, so "_a#b_" gives "a.b".
 */
using System;
using System.Text.RegularExpressions;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    public static class ProcessorExtensions
    {
        public static string ResolveOutlookName(this UserDefinedProperty p)
        {
            return Regex.Replace(p.Name, @"[#,_]", ".", RegexOptions.IgnoreCase).Trim('.', ' ');
        }
    }

}
