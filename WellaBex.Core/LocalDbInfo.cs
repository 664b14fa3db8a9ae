using System;

namespace WellaBex
{
    /// <summary>
    /// A local database: its name, its own id, the credentials that open it and the server
    /// database it belongs to.
    /// </summary>
    [Serializable]
    public class LocalDbInfo
    {
        public DbName DbName { get; set; }

        public Guid LocalId { get; set; }

        public LogOnCredentials ClientCredentials { get; set; }

        public ServerDbInfo ServerInfo { get; set; }
    }
}
