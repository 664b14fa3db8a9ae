// Stand-in for CSLA .NET: Csla.Core.SavedEventArgs, written from this code's calls.
using System;

namespace Csla.Core
{
    /// <summary>Raised after an object was saved: the saved object, the error of a failed save, the caller's state.</summary>
    public class SavedEventArgs : EventArgs
    {
        public SavedEventArgs(object newObject, Exception error, object userState)
        {
            NewObject = newObject;
            Error = error;
            UserState = userState;
        }

        public object NewObject { get; }
        public Exception Error { get; }
        public object UserState { get; }
    }
}
