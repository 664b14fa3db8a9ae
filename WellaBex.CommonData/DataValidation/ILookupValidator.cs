/*
 * Checks whether a named lookup value exists, with its category given either as a LookupType or as
 * a type Guid.
 */
using System;

namespace WellaBex.CommonData.DataValidation
{
    public interface ILookupValidator
    {
        #region Exists Methods.

        bool LookupValueExists(LookupType type, String name);

        bool LookupValueExists(System.Guid typeId, String name);
        #endregion
    }
}
