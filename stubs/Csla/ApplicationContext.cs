// Stand-in for CSLA .NET: Csla.ApplicationContext, written from this code's calls.
using System;
using System.Threading;

namespace Csla
{
    /// <summary>Application-wide settings the code sets.</summary>
    public static class ApplicationContext
    {
        /// <summary>Hook the UI sets so results can be marshalled back to its thread.</summary>
        public static Func<SynchronizationContext> GetForegroundContext { get; set; }
    }
}
