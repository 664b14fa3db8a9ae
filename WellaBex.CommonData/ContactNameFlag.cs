/*
 * Bit flags that select contact name parts; parts combine by bitwise OR.
 */
using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    [Flags]
    public enum ContactNameFlag
    {
        /// <summary>
        /// All is -1, so every bit is set.
        /// </summary>
        All = -1,
        FirstName = 1,
        LastName = 2,
        MiddleName = 4,
        PrefixName = 8,
        SuffixName = 16
    }
}
