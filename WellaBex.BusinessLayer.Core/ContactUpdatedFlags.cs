/*
 * Phone (1), Address (2) and Lead (4) are bit flags; All and Duplicate both equal 7.
 */
using System;

namespace WellaBex.BusinessLayer
{
    [Flags]
    public enum ContactUpdatedFlags
    {
        None = 0,
        Phone = 1,
        Address = 2,
        Lead = 4,

        All = Phone | Address | Lead,
        Duplicate = All
    }
}
