/*
 * Builds a length-limited unique name from a core name and an optional suffix, taking the lengths
 * and the separator from MetaData, which must be set before CreateFullName runs. CreateFullName
 * returns the result and also rewrites CoreName and Suffix to their trimmed, truncated or split
 * forms, so callers can read the parts back afterwards.
 */
using System;

namespace WellaBex.CommonData
{
    public class NameTransformer
    {
        /// <summary>
        /// Gets or sets the meta data.
        /// </summary>
        /// <value>The meta data.</value>
        public MetaDataUniqueFieldInfo MetaData { get; set; }

        private string coreName;
        /// <summary>
        /// Gets or sets the name of the core.
        /// </summary>
        /// <value>The name of the core.</value>
        public string CoreName
        {
            get
            {
                return coreName;
            }
            set
            {
                coreName = value;
            }
        }

        private string suffix;
        /// <summary>
        /// Gets or sets the suffix.
        /// </summary>
        /// <value>The suffix.</value>
        public string Suffix
        {
            get
            {
                return suffix;
            }
            set
            {
                suffix = value;
            }
        }


        /// <summary>
        /// Creates the full name.
        /// </summary>
        /// <returns>Full name.</returns>
        public string CreateFullName()
        {
            if (CoreName == null)
                CoreName = "";
            CoreName = CoreName.Trim();

            var result = string.Copy(CoreName);
            var suffixSep = MetaData.SuffixSeparator;
            var maxSuffixLength = MetaData.SuffixLength;

            // Room left for the core once the separator and the longest suffix fit; for example, a
            // unique length of 20, a suffix length of 5 and the separator " - " give 12.
            var maxCoreLength = MetaData.UniqueFieldNameLength - maxSuffixLength - suffixSep.Length;
            if (maxCoreLength <= 0)
                throw new InvalidOperationException("Max length of field before suffix has to be positive");

            string expectedSuffix;
            if (!string.IsNullOrWhiteSpace(Suffix))
            {
                if (Suffix.Length > maxSuffixLength)
                    Suffix = Suffix.Substring(0, maxSuffixLength).Trim();
                else
                    Suffix = Suffix.Trim();

                expectedSuffix = suffixSep + suffix;

                // A core that already ends with the separator plus the suffix leaves result
                // unchanged, and only CoreName loses the suffix. Otherwise, with the lengths
                // above, "Acme Corporation Ltd" and the suffix "East" become "Acme Corpora -
                // East".
                if (!string.IsNullOrWhiteSpace(CoreName)
                    && CoreName.EndsWith(expectedSuffix, StringComparison.InvariantCultureIgnoreCase)
                    && CoreName.Length > expectedSuffix.Length)
                    CoreName = CoreName.Substring(0, CoreName.Length - expectedSuffix.Length).Trim();
                else
                {
                    if (result.Length > maxCoreLength)
                        result = result.Substring(0, maxCoreLength).Trim();
                    result += expectedSuffix;
                }
            }

            var fieldLength = MetaData.CoreFieldLength;
            // A CoreFieldLength of zero or less, or one above the core room, falls back to that
            // room.
            if (fieldLength <= 0 || fieldLength > maxCoreLength)
                fieldLength = maxCoreLength;

            if (CoreName.Length > fieldLength)
                if (string.IsNullOrWhiteSpace(Suffix))
                {
                    var loc = CoreName.LastIndexOf(suffixSep, StringComparison.InvariantCultureIgnoreCase);
                    // When no suffix is given, a long core is split at its last separator, and a
                    // separator at index 0 or 1 is ignored. For example, "Acme Holdings -
                    // Westside" with a room of 12 yields the Suffix "Wests" and the CoreName "Acme
                    // Holding", and since the result is over 20 it becomes "Acme Holding - Wests".
                    if (loc > 1)
                    {
                        Suffix = CoreName.Substring(loc + suffixSep.Length);

                        if (Suffix.Length > maxSuffixLength)
                            Suffix = Suffix.Substring(0, maxSuffixLength).Trim();

                        CoreName = CoreName.Substring(0, fieldLength).Trim();
                        if (result.Length > MetaData.UniqueFieldNameLength)
                            result = CoreName + suffixSep + Suffix;
                    }
                }

            return result;
        }

    }
}
