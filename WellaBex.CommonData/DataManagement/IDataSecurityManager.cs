/*
 * Declares overloads that filter a passed DataTable by permission restrictions: on one field, by
 * account and contact ID columns, through a restrictions factory for a user, or across several
 * fields.
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace WellaBex.CommonData.DataManagement
{
    public interface IDataSecurityManager
    {
        #region Filter methods.
        void RefineDataTable(DataTable table, string fieldName, IPermissionRestrictions permission);
        void RefineDataTable(DataTable table, string accountIdFieldName, string contactIdFieldName);
        void RefineDataTable(DataTable table, IPermissionRestrictionsFactory restrictionFactory, Guid userId, string accountIdFieldName, string contactIdFieldName);
        /// <summary>
        /// Because of params, callers may pass any number of field and restriction pairs, including
        /// none.
        /// </summary>
        void RefineDataTable(DataTable table, params KeyValuePair<string, IPermissionRestrictions>[] permissionsOnFields);
        #endregion
    }
}
