using System;

namespace WellaBex.DataLayer
{
    public interface IDbExceptionHandler
    {
        /// <summary>
        /// True when the exception tells that an insert failed because the row already exists.
        /// </summary>
        bool IsExceptionInsert(Exception ex);

        /// <summary>
        /// An exception with a message the user can act on for a known database error, or null.
        /// </summary>
        Exception GetWellKnownExceptionMessage(Exception ex);
    }
}
