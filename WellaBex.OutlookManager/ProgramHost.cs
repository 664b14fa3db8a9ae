/*
 * Starts the Windows Forms application: startup tracing goes to a per-user startup log while
 * AppInfo is registered and LogService is initialized. If a file path is passed as the first
 * argument, that file is watched for writes and polled every second, and a trailing "QUIT" closes
 * the main form. Whether the watcher exists decides if the form connects before the message loop
 * runs. Once Application.Run returns, the timer and watcher are disposed.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using WellaBex.IntegrationServices;
using GCF;

namespace WellaBex.OutlookManager
{
	public class ProgramHost
	{
		private static FileSystemWatcher w;
		private static Form frm;
		private static string fileToMonitor;

		public static void Run(string[] parameters)
		{
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);

			try
			{
				System.Diagnostics.Trace.AutoFlush = true;
				string loggingFilePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
				if (!Directory.Exists(loggingFilePath))
				{
					Directory.CreateDirectory(loggingFilePath);
				}
				string startupLogger = Path.Combine(loggingFilePath, "OutlookManagerStartup.txt");
				// The listener is attached only around registration and initialization and is
				// removed before the using block disposes it, so later traces never reach the
				// closed startup log.
				using (TextWriterTraceListener listener = new TextWriterTraceListener(new StreamWriter(startupLogger, false), "OutlookManagerStartupLog"))
				{
					Trace.Listeners.Add(listener);
					LogService.LogInformation("{0} Started", DateTime.Now);
					ServiceMap.RegisterService<IApplicationInfo>(new AppInfo(), false);
					LogService.Initialize("OutlookSync");
					Trace.Listeners.Remove(listener);
				}
			}
			catch (Exception ex) { LogService.Log(ex, ""); }

			if (parameters.Length > 0)
			{
				fileToMonitor = parameters[0];
				try
				{
					LogService.LogInformation("Starting file watcher on {0}", fileToMonitor);

					// The timer is created with no due time, and Change starts it: the first check
					// comes after one second, then one every second. Watcher events call CheckQuit
					// too, so two checks can run at the same time.
					timer = new System.Threading.Timer(obj => CheckQuit());
					timer.Change(1000, 1000);

					// Watches just that one file name in its directory, and only for last-write
					// changes.
					w = new FileSystemWatcher(Path.GetDirectoryName(fileToMonitor), Path.GetFileName(fileToMonitor));
					w.NotifyFilter = NotifyFilters.LastWrite;
					w.EnableRaisingEvents = true;
					w.Changed += new FileSystemEventHandler(w_Changed);
				}
				catch (Exception watchException) { LogService.Log(watchException, ""); }
			}
			else
			{
				// Since we are not watching the passed filename, make sure the watcher is null
				w = null;
			}

			Form1 mainForm = new Form1();
			frm = mainForm;
			// w is non-null only when a file argument was given and the watcher got constructed.
			if (w != null)
			{
				mainForm.DoConnect();
			}

			try
			{
				Application.Run(frm);
			}
			catch (Exception rtfWarning)
			{
				LogService.LogWarningOnce (rtfWarning.ToString());
			}
			if (timer != null)
			{
				timer.Dispose();
			}
			if (w != null)
			{
				w.Dispose();
			}
		}

		private static void CheckQuit()
		{
			try
			{
				// FileShare.ReadWrite lets the file be read while another process still has it
				// open for writing. Any failure here, such as a missing file, is swallowed by the
				// catch below.
				using (FileStream stream = File.Open(fileToMonitor, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
				{
					using (StreamReader reader = new StreamReader(stream))
					{
						string contents = reader.ReadToEnd();
						// Contents ending "...QUIT" match. "QUIT" followed by a newline does not,
						// because the newline is the last character.
						if (contents.EndsWith("QUIT"))
						{
							if (timer != null)
							{
								timer.Dispose();
								timer = null;
							}

							// CheckQuit runs on timer or watcher threads, so the form is closed
							// through Invoke on its own UI thread.
							if (frm.InvokeRequired)
							{
								frm.Invoke(new Action<object>((obj) => ((Form)obj).Close()), frm);
							}
							else
							{
								frm.Close();
							}
							// After this, a later check throws on frm.InvokeRequired, and the
							// catch ignores it.
							frm = null;
						}
					}
				}
			}
			catch
			{
				// It's OK as long as no quit message was detected
			}
		}

		private static void w_Changed(object sender, FileSystemEventArgs e)
		{
			CheckQuit();
		}
		
		private static System.Threading.Timer timer;

		class MsgBoxListener : System.Diagnostics.TraceListener
		{
			public override void Write(string message)
			{
			}
			public override void WriteLine(string message)
			{
			}
		}

		class StampedListener : System.Diagnostics.TextWriterTraceListener
		{
			public StampedListener(StreamWriter writer, string name) : base(writer, name) {}

			public override void WriteLine(string message)
			{
				// Prefixes each line with the current local date and time.
				base.WriteLine(DateTime.Now + " " + message);
			}
		}

		class AppInfo : IApplicationInfo
		{
			public string MainLogFileName
			{
				get { return "OutlookManager32.txt"; }
			}
			public string MainLogFileFolder
			{
				get
				{
					// This is the same folder as the startup log. It is created on first access if
					// missing.
					string dirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
					if (!Directory.Exists(dirPath))
					{
						Directory.CreateDirectory(dirPath);
					}
					return dirPath;
				}
			}
			public string ApplicationName
			{
				get	{return Assembly.GetEntryAssembly().GetName().Name;}
			}
			public Version ApplicationVersion
			{
				// The name comes from the entry assembly but the version from the executing
				// assembly, and these differ if this class lives in a library.
				get { return Assembly.GetExecutingAssembly().GetName().Version; }
			}
		}
	}
}
