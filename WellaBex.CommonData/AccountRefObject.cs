/*
 * Wraps one account Guid in a value type implementing IAccountRefObject; a default instance holds
 * Guid.Empty and each copy is independent.
 */
using System;

namespace WellaBex.CommonData
{
    public struct AccountRefObject : IAccountRefObject
    {
        #region IAccountRefObject Members

        private Guid accountId;
        public Guid AccountId
        {
            get { return accountId; }
            set { accountId = value; }
        }

        public AccountRefObject(Guid id)
        {
            accountId = id;
        }

        #endregion
    }
}
