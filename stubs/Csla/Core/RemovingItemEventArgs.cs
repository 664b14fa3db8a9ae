// Stand-in for CSLA .NET: Csla.Core.RemovingItemEventArgs, written from this code's calls.
using System;

namespace Csla.Core
{
    /// <summary>Raised by a list before an item is removed.</summary>
    public class RemovingItemEventArgs : EventArgs
    {
        public RemovingItemEventArgs(object removingItem)
        {
            RemovingItem = removingItem;
        }

        public object RemovingItem { get; }
    }
}
