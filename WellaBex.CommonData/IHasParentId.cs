using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// An item below a parent item; Guid.Empty when it has none.
    /// </summary>
    public interface IHasParentId
    {
        Guid ParentId { get; }
    }
}
