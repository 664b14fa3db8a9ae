using System;

namespace WellaBex
{
    /// <summary>
    /// What the running program tells about itself; the log service takes its log file from here.
    /// </summary>
    public interface IApplicationInfo
    {
        string MainLogFileName { get; }
        string MainLogFileFolder { get; }
        string ApplicationName { get; }
        Version ApplicationVersion { get; }
    }
}
