using System;

namespace WellaBex.Integration.Outlook
{
    /// <summary>
    /// Holds the Outlook application while items are read or mail is sent (the "Secman" connection). No Outlook
    /// security manager is installed with the program, so connecting only records the application; Disconnect
    /// and Dispose end the connection.
    /// </summary>
    public sealed class EmailManager : IDisposable
    {
        private object connectedApp;

        public bool IsConnected
        {
            get { return connectedApp != null; }
        }

        public void Connect(object outlookApp)
        {
            if (outlookApp == null) throw new ArgumentNullException("outlookApp");
            connectedApp = outlookApp;
        }

        public void Disconnect(object outlookApp)
        {
            if (connectedApp != null && (outlookApp == null || ReferenceEquals(outlookApp, connectedApp)))
            {
                connectedApp = null;
            }
        }

        public void Dispose()
        {
            Disconnect(null);
        }
    }
}
