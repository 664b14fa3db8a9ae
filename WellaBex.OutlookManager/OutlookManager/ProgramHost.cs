/*
 * Starts the OutlookManager UI process. It sets up logging, optionally watches a control file
 * named by the first argument, then runs Form1 until the form closes. Startup logging goes through
 * a temporary trace listener; after that, a listener that drops all output is installed. When a
 * control file is given, a one-second timer and a file-change watcher both call CheckQuit, which
 * closes the form once the file text ends with QUIT. Only in that case is the form told to
 * DoConnect. The static fields are shared between Run and those background callbacks.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Diagnostics;
using System.Reflection;
using GCF;

namespace WellaBex.OutlookManager
{
    public class ProgramHost
    {

        /// <summary>
        /// Stays null if no argument was given or if creating the watcher threw.
        /// </summary>
        private static System.IO.FileSystemWatcher w;
        /// <summary>
        /// The form run by Application.Run. CheckQuit closes it and then sets it to null.
        /// </summary>
        private static System.Windows.Forms.Form frm;
        private static string fileToMonitor;
        /// <summary>
        /// CheckQuit disposes the timer and sets it to null once QUIT is seen, so Run's cleanup
        /// checks for null.
        /// </summary>
        private static System.Threading.Timer timer;
        static TimerCallback ca;
        static Action<object> cc;

        public static void Run(string[] parameters)
        {
            // Must come before any window is created; SetCompatibleTextRenderingDefault throws if
            // a window already exists.
            System.Windows.Forms.Application.EnableVisualStyles();
            System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);

            try
            {
                // Flushes each trace write at once, so the startup file keeps what was logged even
                // if startup later fails.
                Trace.AutoFlush = true;

                var c = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
                if (!System.IO.Directory.Exists(c))
                {

                    System.IO.Directory.CreateDirectory(c);

                }

                var tl = System.IO.Path.Combine(c, "OutlookManagerStartup.txt");
                // Passing false to StreamWriter overwrites the startup file on each launch.
                using (var listener = new TextWriterTraceListener(new System.IO.StreamWriter(tl, false), "OutlookManagerStartupLog"))
                {
                    Trace.Listeners.Add(listener);
                    LogService.LogInformation("{0} Started", System.DateTime.Now);
                    ServiceMap.RegisterService<IApplicationInfo>(new AppInfo(), false);

                    LogService.Initialize("OutlookSync");

                    // Removed inside the using block, before the writer is disposed, so later
                    // trace output never reaches a closed writer.
                    Trace.Listeners.Remove(listener);
                }
            }
            catch (Exception ex)
            {
                LogService.Log(ex, "");
            }
            // MsgBoxListener's overrides write nothing, so trace output it receives is dropped.
            Trace.Listeners.Add(new MsgBoxListener());

            if (parameters.Length > 0)
            {
                // Only the first argument is used; any others are ignored.
                fileToMonitor = parameters[0];
                try
                {

                    LogService.LogInformation("Starting file watcher on {0}", fileToMonitor);
                    // This Timer constructor starts with an infinite due time, so nothing fires
                    // until Change is called.
                    timer = new System.Threading.Timer((obj) =>
                    {
                        CheckQuit();
                    });
                    // First check after 1000 ms, then every 1000 ms. This polling still finds QUIT
                    // when no change event is raised.
                    timer.Change(1000, 1000);
                    w = new System.IO.FileSystemWatcher(System.IO.Path.GetDirectoryName(fileToMonitor), System.IO.Path.GetFileName(fileToMonitor));
                    // Only last-write changes raise Changed.
                    w.NotifyFilter = System.IO.NotifyFilters.LastWrite;
                    w.EnableRaisingEvents = true;
                    w.Changed += new System.IO.FileSystemEventHandler(w_Changed);
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "");
                }
            }
            else
            {
                w = null;
            }

            {
                Form1 fm = new Form1();
                frm = fm;
                // DoConnect runs only when a control file was given and the watcher was created.
                if (w != null)
                {
                    fm.DoConnect();
                }
                try
                {
                    // Blocks until the form is closed, either by the user or by CheckQuit.
                    System.Windows.Forms.Application.Run(frm);
                }
                catch (Exception appex)
                {
                    LogService.LogWarningOnce(appex.ToString());
                }

                // The timer may already be null if CheckQuit has disposed it.
                if (timer != null)
                {
                    timer.Dispose();
                }
                if (w != null)
                {
                    w.Dispose();
                }
            }
        }

        private class MsgBoxListener : TraceListener
        {
            public override void Write(string message)
            {
            }
            public override void WriteLine(string message)
            {
            }
        }

        /// <summary>
        /// Adds a DateTime.Now prefix to WriteLine only; Write passes through unchanged.
        /// </summary>
        private class StampedListener : TextWriterTraceListener
        {
            public StampedListener(System.IO.StreamWriter writer, string name) : base(writer, name)
            {
            }

            public override void WriteLine(string message)
            {
                base.WriteLine(System.DateTime.Now.ToString() + " " + message);
            }
        }



        /// <summary>
        /// Runs on timer and watcher threads, not on the UI thread.
        /// </summary>
        private static void CheckQuit()
        {
            // Any failure, such as a missing or locked file, is swallowed, and the check runs
            // again on the next tick or change.
            try
            {
                // FileShare.ReadWrite allows the open while another process still holds the file
                // for writing.
                using (var fileStream = System.IO.File.Open(fileToMonitor, System.IO.FileMode.Open,
                                                                        System.IO.FileAccess.Read,
                                                                        System.IO.FileShare.ReadWrite))
                {
                    using (System.IO.StreamReader sr = new System.IO.StreamReader(fileStream))
                    {
                        var data = sr.ReadToEnd();
                        // Only the end of the text counts. "go\nQUIT" matches, but "QUIT\r\n" does
                        // not because of the trailing newline.
                        if (data.EndsWith("QUIT"))
                        {
                            if (timer != null)
                            {
                                timer.Dispose();
                                timer = null;
                            }
                            // Called off the UI thread, so Close is marshalled through Invoke,
                            // which waits until the UI thread has run it.
                            if (frm.InvokeRequired)
                            {
                                frm.Invoke((Action<object>)((obj) =>
                                {
                                    var f = (System.Windows.Forms.Form)obj;
                                    f.Close();
                                }), frm);
                            }
                            else
                            {
                                frm.Close();
                            }
                            frm = null;
                        }
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Raised on a thread-pool thread whenever the monitored file's last-write time changes.
        /// </summary>
        static void w_Changed(object sender, System.IO.FileSystemEventArgs e)
        {
            CheckQuit();
        }

        private class AppInfo : IApplicationInfo
        {

            public string MainLogFileName
            {
                get { return "OutlookManager32.txt"; }
            }

            public string MainLogFileFolder
            {
                get
                {
                    // Creates the folder if it is missing on each read, the same folder Run uses
                    // for the startup log.
                    var c = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
                    if (!System.IO.Directory.Exists(c))
                    {
                        System.IO.Directory.CreateDirectory(c);
                    }
                    return c;
                }
            }

            public string ApplicationName
            {
                // Named after the entry assembly, that is, the process's executable.
                get { return Assembly.GetEntryAssembly().GetName().Name; }
            }

            public Version ApplicationVersion
            {
                get
                {
                    // Taken from the assembly that contains ProgramHost, which can differ from the
                    // entry assembly used for ApplicationName.
                    return Assembly.GetExecutingAssembly().GetName().Version;
                }
            }
        }

    }
}
