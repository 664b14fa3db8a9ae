using System;
using System.ComponentModel;

namespace GCF
{
    /// <summary>
    /// Raised by ControlFlow before it runs work in the background. A handler that sets Cancel
    /// takes the work over (Action called with Argument) and ControlFlow does not run it.
    /// </summary>
    public class OnBeforeExecuteEventArgs : CancelEventArgs
    {
        public OnBeforeExecuteEventArgs(Delegate action, object argument, string message)
        {
            Action = action;
            Argument = argument;
            Message = message;
        }

        public Delegate Action { get; private set; }
        public object Argument { get; private set; }
        public string Message { get; private set; }
    }
}
