/*
 * Wraps one contact Guid in a value type implementing IContactRefObject; a default instance holds
 * Guid.Empty and each copy is independent.
 */
using System;

namespace WellaBex.CommonData
{
    public struct ContactRefObject : IContactRefObject
    {
        #region IContactRefObject Members

        private Guid contactId;

        public Guid ContactId
        {
            get { return contactId; }
            set { contactId = value; }
        }

        public ContactRefObject(Guid id)
        {
            contactId = id;
        }

        #endregion
    }
}
