/*
 * Disposable timing record for one operation. It holds a start mark, appended info text, the start
 * time, the duration and the thread it was initialized on.
 */
using System;
using System.Threading;

namespace WellaBex.Services
{
    public interface IInstrumentation : IDisposable
    {
        void MarkStartOperation();
        void AppendInfo(string info);
        string CurrentInfo { get; }
        Thread InitializedOnThread { get; }
        DateTime Started { get; }
        TimeSpan Duration { get; }
    }
}
