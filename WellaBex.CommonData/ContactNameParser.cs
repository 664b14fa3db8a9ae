using System;
using System.Collections.Generic;
using System.Linq;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Reads and writes contact names as "[prefix] first [middle...] last [suffix]": a known title
    /// before the name is the prefix, a known generation or degree after it the suffix, "Last, First"
    /// is read with the last name first, one word alone is the first name.
    /// </summary>
    [DefaultService(typeof(IContactNameParser), true)]
    public class ContactNameParser : IContactNameParser
    {
        private static readonly HashSet<string> Prefixes = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "Mr", "Mrs", "Ms", "Miss", "Dr", "Prof", "Sir", "Rev" };

        private static readonly HashSet<string> Suffixes = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
            { "Jr", "Sr", "II", "III", "IV", "PhD", "MD", "Esq" };

        public string GetFullName(CContactName name)
        {
            return name.ToString();
        }

        public string GetShortEditableName(CContactName name)
        {
            return Join(name.FirstName, name.MiddleName, name.LastName);
        }

        public CContactName ParseFullName(string value)
        {
            var words = Words(value);
            var result = new CContactName();
            if (words.Count > 1 && Prefixes.Contains(words[0].TrimEnd('.')))
            {
                result.PrefixName = words[0];
                words.RemoveAt(0);
            }
            if (words.Count > 1 && Suffixes.Contains(words[words.Count - 1].TrimEnd('.')))
            {
                result.SuffixName = words[words.Count - 1];
                words.RemoveAt(words.Count - 1);
                words[words.Count - 1] = words[words.Count - 1].TrimEnd(',');
            }
            return SetParts(result, words);
        }

        /// <summary>
        /// The prefix and suffix of the name stay; first, middle and last name come from the text.
        /// </summary>
        public CContactName ParseShortEditableName(CContactName fullName, string value)
        {
            return SetParts(new CContactName { PrefixName = fullName.PrefixName, SuffixName = fullName.SuffixName }, Words(value));
        }

        public CContactName Reparse(CContactName name)
        {
            return ParseFullName(GetFullName(name));
        }

        private static CContactName SetParts(CContactName name, List<string> words)
        {
            int comma = words.FindIndex(w => w.EndsWith(",", StringComparison.Ordinal));
            if (comma >= 0 && comma < words.Count - 1)
            {
                // "Smith, Ann Marie": the last name first.
                name.LastName = Join(words.Take(comma + 1).Select(w => w.TrimEnd(',')).ToArray());
                name.FirstName = words[comma + 1];
                name.MiddleName = Join(words.Skip(comma + 2).ToArray());
                return name;
            }
            if (words.Count > 0)
                name.FirstName = words[0].TrimEnd(',');
            if (words.Count > 1)
                name.LastName = words[words.Count - 1];
            if (words.Count > 2)
                name.MiddleName = Join(words.Skip(1).Take(words.Count - 2).ToArray());
            return name;
        }

        private static List<string> Words(string value)
        {
            return (value ?? "").Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries).ToList();
        }

        private static string Join(params string[] parts)
        {
            return string.Join(" ", parts.Where(p => !string.IsNullOrWhiteSpace(p)));
        }
    }
}
