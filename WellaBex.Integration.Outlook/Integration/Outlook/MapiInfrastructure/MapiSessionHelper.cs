using System;
using System.Reflection;
using System.Runtime.InteropServices;
using Redemption;
using GCF;

namespace WellaBex.Integration.Outlook.MapiInfrastructure
{
    /// <summary>
    /// Session is not thread-safe, so you must create a separate instance for every
    /// operation.
    /// </summary>
    internal sealed class MapiSessionHelper : IDisposable
    {
        IRDOSession session;
        object releaseMapiObject;

        public IRDOSession Session {
            get { return session; }
        }

        public MapiSessionHelper() { }

        /// <summary>
        /// Init may run only once per instance. A null argument logs on to a new session with the
        /// default profile; otherwise the given MAPI object is attached and released later.
        /// </summary>
        public void Init(object mapiSession)
        {
            if (session != null) { throw new InvalidOperationException(); }

            try {
                // on some machines Logon throws COMException: The message store has reached its maximum size.
                // it doesn't happen all the time; not sure why does this happen and whether it is
                // a permanent condition or just a lock
                session = RedemptionLoader.new_RDOSession();
                if (mapiSession == null) {
                    LogService.Log("RDOSession logon");
                    session.Logon(Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value);
                    // Logon can return without an error and still leave the session logged out, so
                    // this is checked explicitly.
                    if (!session.LoggedOn) {
                        throw new InvalidOperationException("Unable to logon into a new RDOSession");
                    }
                }
                else {
                    LogService.Log("RDOSession connect");
                    session.MAPIOBJECT = mapiSession;
                    releaseMapiObject = mapiSession;
                }
            }
            catch (Exception exc) {
                // Releases whatever was set up before wrapping the error, so a failed Init leaves
                // nothing held.
                Release();
                LogService.Log(exc, "RDOSession logon FAILED:");
                throw new InvalidOperationException("Unable to log into MAPI session. Make sure you have default profile and Outlook does not ask you to login into profile when you start Outlook. Error logs may contain additional information", exc);
            }
        }

        private void Release()
        {
            // A failing release of the session is only logged, so the supplied MAPI object below
            // is still released.
            try {
                if (session != null) {
                    Marshal.ReleaseComObject(session);
                    session = null;
                }
            }
            catch (Exception exc) {
                LogService.Log(exc, "");
            }

            if (releaseMapiObject != null) {
                Marshal.ReleaseComObject(releaseMapiObject);
                releaseMapiObject = null;
            }
        }

        public RDOFolder GetDefaultFolder(rdoDefaultFolders folder)
        {
            return session.GetDefaultFolder(folder);
        }

        public void Dispose()
        {
            Release();
        }
    }
}
