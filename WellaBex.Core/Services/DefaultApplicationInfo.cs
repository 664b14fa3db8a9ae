using System;
using System.IO;
using System.Reflection;

namespace WellaBex.Services
{
    /// <summary>
    /// Used when the program registers no IApplicationInfo of its own: the log goes to
    /// %LOCALAPPDATA%\WellaBex\Logs\&lt;program name&gt;.txt.
    /// </summary>
    [DefaultService(typeof(IApplicationInfo), true, IsFallback = true)]
    public class DefaultApplicationInfo : IApplicationInfo
    {
        private static Assembly ProgramAssembly
        {
            get { return Assembly.GetEntryAssembly() ?? typeof(DefaultApplicationInfo).Assembly; }
        }

        public string MainLogFileName
        {
            get { return ApplicationName + ".txt"; }
        }

        public string MainLogFileFolder
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex", "Logs"); }
        }

        public string ApplicationName
        {
            get { return ProgramAssembly.GetName().Name; }
        }

        public Version ApplicationVersion
        {
            get { return ProgramAssembly.GetName().Version; }
        }
    }
}
