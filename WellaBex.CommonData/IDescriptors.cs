/*
 * Gives access to field descriptors, either one by Guid or all of them.
 */
using System;
using System.Collections.Generic;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IDescriptors
    {
        IDescriptorInfo GetItem(Guid id);

        IEnumerable<IDescriptorInfo> AllElements { get; }
    }
}
