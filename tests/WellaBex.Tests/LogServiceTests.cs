using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace WellaBex.Tests
{
    public class LogServiceTests
    {
        private sealed class TestAppInfo : IApplicationInfo
        {
            public string MainLogFileName { get { return "WellaBexTests.txt"; } }
            public string MainLogFileFolder { get; set; }
            public string ApplicationName { get { return "WellaBex.Tests"; } }
            public Version ApplicationVersion { get { return new Version(1, 0); } }
        }

        private static readonly string logFolder = Path.Combine(Path.GetTempPath(), "WellaBexTests-" + Guid.NewGuid().ToString("N"));
        private static readonly object initLock = new object();
        private static bool initialized;

        private static string LogFile
        {
            get { return Path.Combine(logFolder, "WellaBexTests.txt"); }
        }

        public LogServiceTests()
        {
            lock (initLock)
            {
                if (initialized)
                    return;
                GCF.ServiceMap.RegisterService<IApplicationInfo>(new TestAppInfo { MainLogFileFolder = logFolder });
                GCF.LogService.Initialize("WellaBexTests");
                initialized = true;
            }
        }

        private static string ReadLog()
        {
            Trace.Flush();
            using (var stream = new FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var reader = new StreamReader(stream))
                return reader.ReadToEnd();
        }

        [Fact]
        public void LogWritesExceptionToLogFile()
        {
            GCF.LogService.Log(new InvalidOperationException("disk gone 4711"), "while saving {0}", "contact 42");
            string log = ReadLog();
            Assert.Contains("while saving contact 42", log);
            Assert.Contains("disk gone 4711", log);
            Assert.Contains("--BEGIN ERROR DUMP--", log);
        }

        [Fact]
        public void ShowExWithoutWindowStillLogs()
        {
            GCF.LogService.ShowEx(new ApplicationException("shown 0815"), "import");
            Assert.Contains("UNEXPECTED EXCEPTION:import", ReadLog());
        }

        [Fact]
        public void ServerExceptionMessageIsTheInnermostOne()
        {
            var ex = new Exception("outer", new TimeoutException("server did not answer"));
            Assert.Equal("server did not answer", GCF.LogService.GetExceptionMessage(ex, ExceptionContext.ContactingOurServer));
            Assert.Equal("outer", GCF.LogService.GetExceptionMessage(ex, ExceptionContext.UserMessage));
        }

        [Fact]
        public void AsDisposableScopeSetsFalseThenTrue()
        {
            bool? state = null;
            using (GCF.ControlFlow.AsDisposable((bool s) => state = s))
                Assert.False(state);
            Assert.True(state);
        }
    }
}
