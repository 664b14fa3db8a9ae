using System;
using System.Collections.Generic;
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer.Services
{
    /// <summary>
    /// Actual values of user defined fields that affect current behavior. Those values can be changed in future then
    /// identifier of such field (defined by fieldId in UserDefinedFields collection) should be updated.
    /// </summary>
    internal enum UserDefinedFieldId
    {
        /// <summary>
        /// These numbers must match the field ids stored in the user defined fields collection; if
        /// a field id changes there, the value here has to change with it or lookups quietly miss
        /// the field.
        /// </summary>
        AccountType1 = 21,
        AccountType2 = 22,
        ContactType1 = 41,
        ContactType2 = 42,
        /// <summary>
        /// The members are not in numeric order, so nothing should rely on declaration order or on
        /// the values being contiguous.
        /// </summary>
        TaskCategory1 = 31,
        TaskCategory2 = 32,
        QuotationPrefix = 29,
        SalePrefix = 28,
        OppPrefix = 27,
        ContactComboSorting = 48,
        /// <summary>
        /// Numbers are grouped by purpose, for example 21 and 22 for account types and 41 and 42
        /// for contact types, and are not dense.
        /// </summary>
        RequireExplicitSharedPermissions = 101
    }

    /// <summary>
    /// Cache lookups that turn names and external ids into account and contact ids, and read
    /// hierarchies, characteristics and contact names.
    /// </summary>
    public interface IBusinessCache
    {
        /// <summary>
        /// Returns collection of objects of specific type sorted accordingly to their hierarchy.
        /// </summary>
        /// <param name="topId"> Id of top object of hierarchy, this item is included to final collection as well.</param>
        /// <returns>HierarchicalNamedCollection that represent collection of specified entity type in hierarchical view.</returns>
        HierarchicalNamedCollection<CNamedObject> GetNamedObjectsAsHierarchy(Guid topId);

        /// <summary>
        /// Resolves array of account names into array of ids.
        /// </summary>
        /// <param name="accountNames">Names to resolve</param>
        /// <param name="resolvingProcessCallback">Action that receives progress of the operation</param>
        /// <returns>Array of ids of accounts that correspond to provided names.</returns>
        Guid[] GetAccountIdsByNames(string[] accountNames, Action<int> resolvingProcessCallback);

        /// <summary>
        /// Resolves array of external identifier into account ids
        /// </summary>
        /// <param name="externalIds">Array of external ids to be resolved into account ids</param>
        /// <param name="fieldId">User defined field id which defines if external identifier should be treated as contact id</param>
        /// <param name="resolvingProcessCallback">Action that receives progress of the operation</param>
        Guid[] GetAccountIdsByExternalIds(string[] externalIds, Guid fieldId, Action<int> resolvingProcessCallback);

        /// <summary>
        /// Resolves array of external identifier into contact ids
        /// </summary>
        /// <param name="externalIds">Array of external ids to be resolved into contact ids</param>
        /// <param name="fieldId">User defined field id which defines if external identifier should be treated as contact id</param>
        /// <param name="resolvingProcessCallback">Action that receives progress of the operation</param>
        Guid[] GetContactIdsByExternalIds(string[] externalIds, Guid fieldId, Action<int> resolvingProcessCallback);

        /// <summary>
        /// Returns objects of concrete type
        /// </summary>
        /// <param name="typeId">Type of object to return.</param>
        IEnumerable<CNamedObject> GetNamedObjects(ObjectTypeID typeId);

        /// <summary>
        /// Try to get characteristics of particular type
        /// </summary>
        /// <param name="type">Type of characteristics to look for</param>
        /// <param name="ordinal">ordinal of characteristics list</param>
        /// <returns>Collection of characteristics or null if such a list is not found</returns>
        ICharacteristicCollection GetCharacteristics(ObjectType type, int ordinal);

        /// <summary>
        /// Converts account id's into array of contact names. Returns only flat set of contacts (linear array). Contacts
        /// are not hierarchically ordered.
        /// </summary>
        /// <param name="accountIds">Ids of accounts to get contact names for. </param>
        /// <param name="collectName">Specifies which contacts from specifies accounts should be returned</param>
        /// <param name="converter">Converter which performs additional changes to converted data</param>
        /// <param name="resolvingProcessCallback">Action that receives progress of the operation</param>
        /// <returns>Array of converted objects</returns>
        CContactName[][] GetContactNamesWithAccountID(Guid[] accountIds, ContactNameFlag collectName, Converter<CContactName, CContactName> converter, Action<int> resolvingProcessCallback);
    }    
}
