using System;

namespace WellaBex
{
    /// <summary>
    /// The server database a local database belongs to (the Dbuid row): its id, the credentials
    /// to reach it, and the modes agreed with the server.
    /// </summary>
    [Serializable]
    public class ServerDbInfo
    {
        public Guid ServerDbId { get; set; }

        public LogOnCredentials ServerCredentials { get; set; }

        public int TrackServerMode { get; set; }

        public int CustomFieldsMode { get; set; }

        public Guid UserId { get; set; }

        public string Server
        {
            get { return ServerCredentials.Server; }
        }

        public string Database
        {
            get { return ServerCredentials.Database; }
        }

        public string User
        {
            get { return ServerCredentials.User; }
        }

        public IUserPassword Password
        {
            get { return ServerCredentials.Password; }
        }
    }
}
