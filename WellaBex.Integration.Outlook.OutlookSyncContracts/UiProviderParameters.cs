using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    using System;
    using System.Threading;

    /// <summary>
    /// Being a struct, a default instance holds IntPtr.Zero for the window and a null context, so
    /// callers must check both before showing dialogs or posting to the UI thread.
    /// </summary>
    public struct UiProviderParameters
    {
        /// <summary>
        /// Gets or sets the main window (IWin32Window) handle to use as owner when showing 
        /// dialogs that need to appear as modal dialogs to the user.
        /// </summary>
        public IntPtr MainWindow { get; set; }

        /// <summary>
        /// Synchronization context that can be used to synchronize between threads of the WinForms UI host.
        /// </summary>
        public SynchronizationContext SynchronizationContext { get; set; }
    }
}
