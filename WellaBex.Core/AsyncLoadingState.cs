namespace WellaBex
{
    /// <summary>
    /// State of the background loads of a business object, as a viewer (a grid) asks for it.
    /// </summary>
    public enum AsyncLoadingState
    {
        /// <summary>Nothing loading and nothing new to show.</summary>
        None = 0,
        /// <summary>A load waits in the background queue.</summary>
        Queued = 1,
        /// <summary>A load is under way.</summary>
        Loading = 2,
        /// <summary>A loader finished (set by the loader itself).</summary>
        Done = 3,
        /// <summary>A load finished since this viewer last asked: its row needs a repaint.</summary>
        Loaded = 4
    }
}
