/*
 * Exposes when an object was created and when it was last edited.
 */
using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IHasAuditInfo
    {
        DateTime LastEditDate { get; }

        DateTime CreationDate { get; }
    }
}
