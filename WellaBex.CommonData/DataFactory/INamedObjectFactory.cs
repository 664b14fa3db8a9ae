/*
 * Declares a factory for CNamedObject that adds reading every object of one type, with an
 * enabledOnly switch, and looking up a name by id.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.CommonData.DataFactory
{
    [CoService(typeof(ICommonObjectFactory<CNamedObject>))]
    public interface INamedObjectFactory : ICommonObjectFactory<CNamedObject>
    {
        IEnumerable<CNamedObject> ReadByType(Guid objectType, bool enabledOnly);

        /// <summary>
        /// Gets the name.
        /// </summary>
        /// <param name="id">The id.</param>
        string GetName(Guid id);
    }
}
