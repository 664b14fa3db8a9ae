// Stand-in for CSLA .NET: Csla.DataPortalEventArgs, written from this code's calls.
using System;

namespace Csla
{
    /// <summary>Passed to DataPortal_OnDataPortalInvoke / Complete around each data portal call.</summary>
    public class DataPortalEventArgs : EventArgs
    {
        public DataPortalEventArgs(string operation, object criteria)
        {
            Operation = operation;
            Criteria = criteria;
        }

        /// <summary>"Create", "Fetch", "Update" or "Delete".</summary>
        public string Operation { get; }
        public object Criteria { get; }
    }
}
