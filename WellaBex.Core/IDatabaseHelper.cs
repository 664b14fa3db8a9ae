using System;
using System.Collections.Generic;
using WellaBex.DataLayer;

namespace WellaBex
{
    /// <summary>
    /// The local database helper as the layers above the data layer see it.
    /// </summary>
    public interface IDatabaseHelper
    {
        IDisposable GetAutoAuthorizeScope(string reason);
        bool MarkObjectDeleted(Guid objectID, Guid objectTypeID, string data, Guid userid);
        IDisposable LockCrossThreads();
        IDisposable LockOpenConnection();
        IDisposable AuthorizeDeleteScope(string reason);
        void AuthorizeDelete(Guid id, string reason);
        void AuthorizeDelete(Guid id, IDisposable scope);
        void AuthorizeDelete(IEnumerable<Guid> ids, string reason);
        void BoostBackgroundLoadJobs(Guid[] ids);
        void CancelBackgroundLoadJobs(int[] seeds);
        IDbLoaderFactory GetFactory(string rootInfoFolder);
        IDbExceptionHandler DbExceptionHandler { get; }
        IDbEngineHandler DbEngineHandler { get; }
        void CompactCurrentDatabase();
    }
}
