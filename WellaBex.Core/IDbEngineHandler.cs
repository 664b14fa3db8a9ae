using WellaBex.DataLayer;

namespace WellaBex
{
    /// <summary>
    /// Starts and stops the local database engine.
    /// </summary>
    public interface IDbEngineHandler
    {
        DbEngineInfo Info { get; }
        void StartEngine();
        void StopEngine();
    }
}
