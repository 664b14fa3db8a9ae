/*
 * Filters rows out of a DataTable in place according to permission restrictions on ID columns. The
 * account/contact overloads build one restriction per column from the restrictions factory, using
 * either the current user from the global cache or a given user. All overloads end in the params
 * overload, which does the row removal. A row survives when any restricted column holds an ID its
 * restriction contains, or when any restriction is Unrestricted.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using WellaBex.CommonData.DataManagement;
using WellaBex.CommonData.CacheControl;

namespace WellaBex.BusinessLayer.Services
{
    /// <summary>
    /// Summary description for DataSecurityManager.
    /// </summary>
    [DefaultService(typeof(IDataSecurityManager))]
    public class DataSecurityManager : IDataSecurityManager
    {
        #region Members

        private readonly IPermissionRestrictionsFactory _permissionFactory;
        private readonly IGlobalCache _cache;
        private readonly ISessionObjectQueryManager _objectQueryManager;
        private readonly DatabaseSettingsManager _databaseSettings;
        private readonly ISessionSecurityManager _sessionManager;

        #endregion

        #region Table Refinement

        /// <summary>
        /// When the restriction is Some, the field name must match a column of the table, since the
        /// params overload looks the column up by that name.
        /// </summary>
        public void RefineDataTable(DataTable table, string fieldName, IPermissionRestrictions permission)
        {
            RefineDataTable(table,
                new KeyValuePair<string, IPermissionRestrictions>(fieldName, permission));
        }

        public DataSecurityManager(IPermissionRestrictionsFactory permissionFactory, IGlobalCache cache,
            ISessionObjectQueryManager objectQueryManager, DatabaseSettingsManager databaseSettings,
            ISessionSecurityManager sessionManager)
        {
            _permissionFactory = permissionFactory;
            _cache = cache;
            _objectQueryManager = objectQueryManager;
            _databaseSettings = databaseSettings;
            _sessionManager = sessionManager;
        }

        /// <summary>
        /// Gets the User id.
        /// </summary>
        /// <value>The User id.</value>
        private Guid UserId
        {
            // Read on each access, so filtering applies to whichever user the cache reports at
            // call time.
            get
            {
                return _cache.CurrentUserId;
            }
        }

               /// <summary>
        /// Refines the data table.
        /// </summary>
        /// <param name="table">The table.</param>
        /// <param name="accountIdFieldName">Name of the account id field.</param>
        /// <param name="contactIdFieldName">Name of the contact id field.</param>
        public void RefineDataTable(DataTable table, string accountIdFieldName, string contactIdFieldName)
        {
            RefineDataTable(table, _permissionFactory, UserId, accountIdFieldName, contactIdFieldName);
        }

        /// <summary>
        /// Refines the data table.
        /// </summary>
        /// <param name="table">The table.</param>
        /// <param name="restrictionFactory">The restriction factory.</param>
        /// <param name="userId">The user id.</param>
        /// <param name="accountIdFieldName">Name of the account id field.</param>
        /// <param name="contactIdFieldName">Name of the contact id field.</param>
        public void RefineDataTable(DataTable table, IPermissionRestrictionsFactory restrictionFactory,
            Guid userId, string accountIdFieldName, string contactIdFieldName)
        {
            // Both restrictions are fetched for the same user before any row is examined.
            RefineDataTable(table,
                new KeyValuePair<string, IPermissionRestrictions>(accountIdFieldName,
                    restrictionFactory.GetForAccounts(userId)),
                new KeyValuePair<string, IPermissionRestrictions>(contactIdFieldName,
                    restrictionFactory.GetForContacts(userId))
            );
        }

        /// <summary>
        /// Refines the data table.
        /// </summary>
        /// <param name="table">the table</param>
        /// <param name="permissionsOnFields">The names of the columns containt IDs and permissions for the IDs</param>
        public void RefineDataTable(DataTable table, params KeyValuePair<string, IPermissionRestrictions>[] permissionsOnFields)
        {
            // Only restrictions of kind Some need per-row checks; they are paired with their
            // DataColumn so each row is checked by column rather than by name.
            KeyValuePair<DataColumn, IPermissionRestrictions>[] perms =
                permissionsOnFields
                    .Where(p => p.Value.PermissionRestricted == PermissionRestricted.Some)
                    .Select(p =>
                        new KeyValuePair<DataColumn, IPermissionRestrictions>(
                            table.Columns[p.Key], p.Value))
                    .ToArray();

            if (perms.Length > 0)
            {
                // Rows are copied to an array first because removing from table.Rows while
                // enumerating it directly would invalidate the enumeration.
                foreach (DataRow row in table.Rows.Cast<DataRow>().ToArray())
                {
                    // If any entry is Unrestricted, every row starts permitted and is kept,
                    // whatever the Some columns hold; this does not depend on the row.
                    bool permitted = permissionsOnFields.Any(p => p.Value.PermissionRestricted == PermissionRestricted.Unrestricted);
                    foreach (KeyValuePair<DataColumn, IPermissionRestrictions> pair in perms)
                    {
                        // Null IDs never grant access, and non-null values are cast to Guid, so
                        // these columns must hold Guids. Example: account restriction Some
                        // containing A, contact restriction Some containing C; a row with account
                        // A is kept, a row with null account and contact D is removed.
                        if (!row.IsNull(pair.Key) && pair.Value.Contains((Guid)row[pair.Key]))
                        {
                            permitted = true;
                            break;
                        }
                    }
                    if (!permitted)
                    {
                        table.Rows.Remove(row);
                    }
                }
            }
            else if (!permissionsOnFields.Any(p => p.Value.PermissionRestricted == PermissionRestricted.All))
            {
                table.Clear();
            }
        }
    }

    #endregion
}
