using System;

namespace WellaBex.DataLayer
{
    public interface IDbExceptionHandler
    {
        /// <summary>
        /// True when the exception tells that an insert failed because the row already exists.
        /// </summary>
        bool IsExceptionInsert(Exception ex);
    }
}
