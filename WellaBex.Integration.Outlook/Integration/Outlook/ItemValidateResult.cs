/*
 * Three outcomes of checking an item: import everything, skip it, or import time only.
 */
namespace WellaBex.Integration.Outlook
{
    using System;

    public enum ItemValidateResult
    {
        CanImportAll = 0,
        MustSkip = 1,
        TimeOnly = 2
    }
}
