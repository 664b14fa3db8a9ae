/*
 * Identifies a custom field by its Guid FieldId.
 */
using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface ICustomFieldRef
    {
        Guid FieldId { get; }
    }
}
