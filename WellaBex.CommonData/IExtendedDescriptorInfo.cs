/*
 * Extends a field descriptor with a database field type, drop-down value choices and alternative
 * field names.
 */
using System.Collections.Generic;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IExtendedDescriptorInfo : IDescriptorInfo
    {
        WellaBex.DAL.DatabaseFieldTypes StrongType { get; }

        string[] DropDownValues();


        IEnumerable<string> FieldAliases { get; }
    }
}
