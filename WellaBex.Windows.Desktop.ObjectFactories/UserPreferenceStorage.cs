/*
 * Reads and writes user preference documents through the connection manager, but only while a
 * usable local connection exists. Without one, reads return null and writes are silently dropped.
 */
using WellaBex.BusinessLayer;
using GCF;
using System;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(IUserPreferenceStorage))]
    public class UserPreferenceStorage : IUserPreferenceStorage
    {       
        #region IUserPreferenceStorage Members

        public string GetUserPreferenceDocument(Guid preferenceId)
        {
            if (HasConnection)
            {
                return ConnectionManager.Instance.GetUserTemplate(preferenceId);
            }

            return null;
        }

        public void SetUserPreferenceDocument(Guid preferenceId, string documentContent)
        {
            if (HasConnection)
            {
                ConnectionManager.Instance.UpdateUserTemplate(preferenceId, documentContent);                
            }
        }

        /// <summary>
        /// Evaluated anew on each call, so the check follows the current connection state.
        /// </summary>
        private bool HasConnection
        {
            get
            {
                return !string.IsNullOrEmpty(ConnectionKey);
            }
        }
        /// <summary>
        /// Returns the local connection string only when a connection is reported, a user id is set
        /// and the string is non-empty. If any condition fails, it returns null.
        /// </summary>
        public string ConnectionKey
        {
            get
            {
                if (ConnectionManager.IsConnection(false))
                {
                    if (ConnectionManager.UserId != Guid.Empty)
                    {
                        string localConnectionString = ConnectionManager.Instance.GetLocalConnectionString(false);
                        if (!string.IsNullOrEmpty(localConnectionString))
                        {
                            return localConnectionString;
                        }
                    }
                }
                return null;
            }
        }

        #endregion

    }
}
