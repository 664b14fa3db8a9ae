using System;
using System.Runtime.Serialization;

namespace WellaBex
{
    /// <summary>
    /// Opening a connection to the local database failed; ConnectionString names the database it
    /// was meant for.
    /// </summary>
    [Serializable]
    public class SqlConnectionException : Exception
    {
        public SqlConnectionException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        protected SqlConnectionException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            ConnectionString = info.GetString("ConnectionString");
        }

        public string ConnectionString { get; set; }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("ConnectionString", ConnectionString);
        }
    }
}
