using System;
using System.Xml.Serialization;

namespace WellaBex
{
    /// <summary>
    /// Where and as whom to log on: server, database, user and password. A value type, so callers
    /// read, change and assign it back.
    /// </summary>
    [Serializable]
    public struct LogOnCredentials
    {
        public string Server { get; set; }
        public string Database { get; set; }
        public string User { get; set; }
        [XmlIgnore]
        public IUserPassword Password { get; set; }
    }
}
