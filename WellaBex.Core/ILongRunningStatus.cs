using System;

namespace WellaBex
{
    /// <summary>
    /// A long-running job that can tell how far it is.
    /// </summary>
    public interface ILongRunningStatus
    {
        string GetCurrentState(ref int percentCompleted);

        /// <summary>
        /// Raised when the job is disposed; the status bar entry showing it then goes too.
        /// </summary>
        event EventHandler Disposed;
    }
}
