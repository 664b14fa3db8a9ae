/*
 * Declares a contact factory that adds deletion and a paged lookup by structured name with a
 * nullable account id.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.CommonData.DataFactory
{
    [CoService(typeof(ILoadableCommonObjectFactory<CContact>))]
    [CoService(typeof(ICommonObjectFactory<CContact>))]
    [CoService(typeof(IWriteableCommonObjectFactory<CContact>))]
    public interface IContactFactory : ICommonObjectFactory<CContact>, ISupportsDeletions
    {
        /// <summary>
        /// PagingInfo's HasValue is false when both SkipRecords and MaxRecords are zero or less.
        /// </summary>
        IEnumerable<IObjectWrapper<CContact>> LoadByName(Guid? accountId, CContactName name, PagingInfo pagingInfo);
    }
}
