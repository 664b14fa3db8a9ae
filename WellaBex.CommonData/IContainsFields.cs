/*
 * Lists an audited object's fields as descriptor and value pairs.
 */
using System.Collections.Generic;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IContainsFields : IHasAuditInfo
    {
        IEnumerable<KeyValuePair<IDescriptorInfo, FieldValue>> DescribeFields();
    }
}
