using System;

namespace WellaBex
{
    /// <summary>
    /// Progress of a long operation: a meter value (for example a percentage) and a state object,
    /// often a status text.
    /// </summary>
    public class LongOperationEventArgs : EventArgs
    {
        public LongOperationEventArgs(int progressMeter, object state)
        {
            ProgressMeter = progressMeter;
            State = state;
        }

        public int ProgressMeter { get; private set; }

        public object State { get; private set; }
    }
}
