using System;
using System.Threading;

namespace GCF
{
    /// <summary>
    /// Small flow helpers: disposable scopes and work run in the background with its errors
    /// shown through LogService.
    /// </summary>
    public class ControlFlow
    {
        protected ControlFlow()
        {
        }

        /// <summary>
        /// Raised before background work starts; see OnBeforeExecuteEventArgs.
        /// </summary>
        public static event EventHandler<OnBeforeExecuteEventArgs> OnBeforeExecuteEvent;

        private sealed class ActionOnDispose : IDisposable
        {
            private Action _action;

            public ActionOnDispose(Action action)
            {
                _action = action;
            }

            public void Dispose()
            {
                var action = Interlocked.Exchange(ref _action, null);
                if (action != null)
                    action();
            }
        }

        /// <summary>
        /// Runs <paramref name="onDispose"/> once, when the returned object is disposed.
        /// </summary>
        public static IDisposable AsDisposable(Action onDispose)
        {
            if (onDispose == null)
                throw new ArgumentNullException("onDispose");
            return new ActionOnDispose(onDispose);
        }

        /// <summary>
        /// A scope: calls <paramref name="setState"/>(false) now and (true) when the returned
        /// object is disposed.
        /// </summary>
        public static IDisposable AsDisposable(Action<bool> setState)
        {
            if (setState == null)
                throw new ArgumentNullException("setState");
            setState(false);
            return new ActionOnDispose(() => setState(true));
        }

        private static bool RaiseBeforeExecute(Delegate action, object argument, string message)
        {
            var handler = OnBeforeExecuteEvent;
            if (handler == null)
                return false;
            var e = new OnBeforeExecuteEventArgs(action, argument, message);
            handler(null, e);
            return e.Cancel;
        }

        private static void Run(Action work, string description)
        {
            try
            {
                work();
            }
            catch (Exception ex)
            {
                LogService.ShowEx(ex, description);
            }
        }

        public static void ExecuteAsync(Action action)
        {
            ExecuteAsync(action, null);
        }

        /// <summary>
        /// Runs the action on a pool thread unless an OnBeforeExecuteEvent handler takes it over.
        /// </summary>
        public static void ExecuteAsync(Action action, string message)
        {
            if (action == null)
                throw new ArgumentNullException("action");
            if (RaiseBeforeExecute(action, null, message))
                return;
            ThreadPool.QueueUserWorkItem(_ => Run(action, message));
        }

        public static void ExecuteAsync<T>(Action<T> action, T argument)
        {
            ExecuteAsync(action, argument, null);
        }

        /// <summary>
        /// Runs action(argument) on a pool thread unless an OnBeforeExecuteEvent handler takes it
        /// over (the main window shows <paramref name="message"/> while it runs).
        /// </summary>
        public static void ExecuteAsync<T>(Action<T> action, T argument, string message)
        {
            if (action == null)
                throw new ArgumentNullException("action");
            if (RaiseBeforeExecute(action, argument, message))
                return;
            ThreadPool.QueueUserWorkItem(_ => Run(() => action(argument), message));
        }

        /// <summary>
        /// Runs action(argument) now or, with <paramref name="isAsync"/>, in the background; in
        /// either case only while <paramref name="isLast"/> (when given) still says this is the
        /// latest request, so superseded requests are skipped.
        /// </summary>
        public static void Execute<T>(Action<T> action, T argument, bool isAsync, Func<bool> isLast)
        {
            if (action == null)
                throw new ArgumentNullException("action");
            Action<T> guarded = a =>
            {
                if (isLast == null || isLast())
                    action(a);
            };
            if (isAsync)
                ExecuteAsync(guarded, argument);
            else
                guarded(argument);
        }
    }
}
