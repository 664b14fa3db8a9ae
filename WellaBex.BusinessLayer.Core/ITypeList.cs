/*
 * Declares a Guid set contract, a provider that returns one such set per ordinal, and result codes
 * for setting coordinates.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.BusinessLayer
{
    public interface ITypeList
    {
        void Assign(Guid id);
        void Remove(Guid id);
        bool Contains(Guid id);
        IEnumerable<Guid> GetIds();
    }

    public interface ITypeListProvider
    {
        ITypeList GetTypeList(int ordinal);   
    }

    public enum SetCoordResult
    {
        NotSet,
        SetAsPrimary,
        /// <summary>
        /// Alias sharing value 1 with SetAsPrimary, so SetAsNonPrimary continues at 2.
        /// </summary>
        CoordinatesSet = SetAsPrimary,
        SetAsNonPrimary
    }
}
