using System;

namespace WellaBex
{
    /// <summary>
    /// Names a local database: Name as the user sees it, DbInfo where the engine finds it (file
    /// path or server database). A value: a DbName that names nothing (default, or New DbName()) has no DbInfo.
    /// </summary>
    [Serializable]
    public struct DbName
    {
        public string Name { get; set; }
        public string DbInfo { get; set; }
        public DateTime? LastAccessUtc { get; set; }

        public override string ToString()
        {
            return Name ?? DbInfo ?? string.Empty;
        }
    }
}
