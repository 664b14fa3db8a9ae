using System.Collections.Generic;

namespace WellaBex.DataLayer
{
    /// <summary>
    /// Finds, copies, backs up and deletes the local databases of one engine.
    /// </summary>
    public interface IDbLoaderFactory
    {
        bool AllowDelete { get; }
        bool CanCreateNewDatabase { get; }
        bool SupportsBackup { get; }
        DbName Resolve(DbName source, string localDbPath);
        IEnumerable<DbName> GetDbNames();
        bool Exists(DbName name);
        bool RemoveBackup(DbName name);
        bool MoveToBackup(DbName name);
        bool HasBackup(DbName name);
        bool RestoreFromBackup(DbName name);
        void Delete(DbName dbName);
        bool IsSame(DbName value, DbName other);
        bool CopyManifest(string xmlPath, string password, string targetDbName, string targetPassword);
        string GetDbPath(DbName source);
    }
}
