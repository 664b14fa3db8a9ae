/*
 * Runs databases on a SQL Server LocalDB instance, attaching each database file through the
 * connection string. Initialize finds or creates the preferred instance under a lock shared by all
 * objects of this class, and StartEngine then starts it with time-limited retries. When a start
 * fails, CreateInstance does one of two things. If the current instance's configuration is
 * corrupt, it switches to a freshly named instance; otherwise it kills lingering sqlservr
 * processes in this session so a later attempt can succeed. The instance name is read once from
 * settings, with a built-in default.
 */
using System;
using System.Diagnostics;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Data.SqlLocalDb;
using System.Collections.Generic;
using static WellaBex.GCF;
using System.Threading;
using System.Data.Common;

namespace WellaBex.DataLayer
{
	public class SqlLocalDbFactory : MsSqlAttachedDbFactory
	{
		/// <summary>
		/// Per-object lock around Start and Stop calls on the instance.
		/// </summary>
		readonly object startLock = new object();

		/// <summary>
		/// Static, so initialization is serialized across every SqlLocalDbFactory object.
		/// </summary>
		static object lockOperation = new Object();

		/// <summary>
		/// Base name from settings; preferredInstanceName starts equal to it and gains a timestamp
		/// suffix when a corrupt instance is replaced.
		/// </summary>
		readonly string preferredInstanceNameCore;
		string preferredInstanceName;
		ISqlLocalDbProvider factory;
		ISqlLocalDbInstance instance;

		public SqlLocalDbFactory()
		{
			preferredInstanceNameCore = Settings.GetSettingString("SqlLocalDbFactory", "InstanceName");
			if (string.IsNullOrEmpty(preferredInstanceNameCore))
				preferredInstanceNameCore = "WellaBex2013";
			preferredInstanceName = preferredInstanceNameCore;
			LogService.LogInformation("Using SqlLocalDbFactory with instance name {0}", preferredInstanceName);
		}

		bool isInitializedInternal
		{
			get { return instance != null; }
		}

		IEnumerable<string> DropDbStatements
		{
			get
			{
				yield return "ALTER DATABASE [{0}] SET OFFLINE WITH ROLLBACK IMMEDIATE";
				yield return "exec sp_detach_db '{0}'";
			}
		}
		/// <summary>
		/// The error callback answers true for every failing statement, and DetachDb reports
		/// success whatever happens.
		/// </summary>
		public override bool DetachDb(DbName name)
		{
			ExecuteInServerContext(name, DropDbStatements, (ex, sql, idx) => {
				return true;
			}, name.Name);
			return true;
		}

		public override bool AttachDb(DbName name)
		{
			return true;
		}

		/// <summary>
		/// Lock-free fast path once an instance exists; otherwise the check is repeated under the
		/// lock, so a concurrent Initialize is waited for.
		/// </summary>
		public bool IsInitialized
		{
			get
			{
				if (isInitializedInternal)
					return true;
				lock (lockOperation)
				{
					return isInitializedInternal;
				}
			}
		}

		/// <summary>
		/// Double-checked under the static lock. An instance with the preferred name is first
		/// looked up in the list, then fetched directly with errors ignored, and only then created.
		/// Any exception is logged, leaving instance null for the caller to handle.
		/// </summary>
		public override void Initialize()
		{
			if (isInitializedInternal)
				return;
			lock (lockOperation)
			{
				if (isInitializedInternal)
					return;
				try
				{
					if (factory == null)
						factory = new SqlLocalDbProvider();
					foreach (var item in factory.GetInstances())
					{
						if (item.Name == preferredInstanceName)
						{
							instance = factory.GetInstance(item.Name);
							break;
						}
					}
					if (instance == null)
					{
						try
						{
							instance = factory.GetInstance(preferredInstanceName);
						}
						catch
						{
						}

						if (instance == null)
							instance = factory.CreateInstance(preferredInstanceName);
					}
				}
				catch (Exception ex)
				{
					LogService.Log(ex, preferredInstanceName);
				}
			}
		}
		/// <summary>
		/// Returns true only when the current instance reports a corrupt configuration; a new name
		/// is then chosen and Initialize runs again, which tells StartEngine to retry.
		/// </summary>
		private bool CreateInstance(Exception ex, bool isRetry)
		{
			bool createNew = false;
			try
			{
				if (instance != null)
					createNew = instance.GetInstanceInfo().ConfigurationCorrupt;
			}
			catch
			{
			}
			if (createNew)
			{
				if (ex != null)
					LogService.Notify(NotifyUserException.Create(ex, @"Corrupted LocalDb\{0}", instanceName), "");
				// A timestamp suffix such as "WellaBex201301311530" gives a fresh instance name;
				// the old corrupt instance is left in place.
				preferredInstanceName = preferredInstanceNameCore + DateTime.Now.ToString("yyyyMMddHHmmss");
				instance = null;
				Initialize();
				return true;
			}
			// Otherwise, sqlservr processes in this process's session are asked to close, given
			// one second, and killed if still running.
			bool killedProcess = false;
			try
			{
				var processes = Process.GetProcessesByName("sqlservr");
				if (processes != null && processes.Length > 0)
				{
					int sessionId;
					using (var currentProc = Process.GetCurrentProcess())
					{
						sessionId = currentProc.SessionId;
					}
					foreach (var proc in processes)
					{
						if (proc.SessionId == sessionId) //Close the process only if its from current user(current process)
						{
							try
							{
								proc.CloseMainWindow();
								proc.WaitForExit(1000);
								if (!proc.HasExited)
								{
									proc.Kill();
									killedProcess = true;
								}
							}
							catch (Exception eex)
							{
								LogService.Log(eex, "Killing process {0}@{1}", proc.ProcessName, proc.Id);
							}
						}
						proc.Dispose();
					}
				}
			}
			catch (Exception exx)
			{
				LogService.Log(exx, "Trying to stop SQL server");
			}

			// The user is notified on a retry attempt, or when no process was killed.
			if (isRetry || !killedProcess)
			{
				if (ex != null)
					LogService.Notify(ex, string.Format(@"Unable to start LocalDb\{0}", instanceName));
			}
			return false;
		}

		public override void StartEngine()
		{
			Initialize();
			if (instance == null)
			{
				CreateInstance(null, false);
				Initialize();
			}
			if (instance != null)
			{
				var tryFor = DateTime.Now.AddSeconds(30);
				bool success = false;
				bool retrying = false;
				// Up to 10 attempts within 30 seconds, one second apart; a true from
				// CreateInstance forces another pass even past those limits.
				for (int i = 0; retrying || (i < 10 && DateTime.Now < tryFor && !success); i++)
				{
					try
					{
						retrying = false;
						if (i > 0)
							Thread.Sleep(1000); // Wait for 1 second
						LogService.LogVerbose("SqlLocalDbFactory::Start {0}", instanceName);
						lock (startLock)
						{
							// Start is skipped when the instance already reports a named pipe.
							if (string.IsNullOrEmpty(instance.NamedPipe))
								instance.Start();
						}
						success = true;
					}
					catch (Exception ex)
					{

						retrying = CreateInstance(ex, i > 0);
					}
				}
			}
		}
		/// <summary>
		/// Adds start/stop support to the base engine info.
		/// </summary>
		public override DbEngineInfo DbEngineInfo
		{
			get
			{
				var info = base.DbEngineInfo;
				info.SupportsStartStop = true;
				return info;
			}
		}
		public override void StopEngine()
		{
			Initialize();

			if (instance != null)
			{
				try
				{
					LogService.LogVerbose("SqlLocalDbFactory::Stop {0}", instanceName);
					lock (startLock)
						instance.Stop();
				}
				catch (Exception ex)
				{
					LogService.Log(ex, "Attempting to stop engine, instance {0}", instance.Name);
				}
			}
		}

		public override string Name
		{
			get { return "SqlLocalDb"; }
		}

		string instanceName
		{
			get
			{
				return instance == null ? null : instance.Name;
			}
		}

		/// <summary>
		/// Falls back to Initialize when no instance is loaded yet, and can still return null if
		/// that fails.
		/// </summary>
		string getInstanceName()
		{
			var name = instanceName;
			if (!string.IsNullOrEmpty(name))
				return name;

			Initialize();
			return instanceName;
		}

		/// <summary>
		/// Returns null when the database has no file. Otherwise, instance Inst and file db.mdf
		/// give "Data Source=(LocalDB)\Inst;AttachDBFileName=db.mdf;Integrated Security=True;".
		/// </summary>
		public override string GetLocalConnectionString(DbName db, IUserPassword password)
		{
			if (string.IsNullOrEmpty(db.DbInfo))
				return null;
			var instanceName = getInstanceName();
			return string.Format(CultureInfo.InvariantCulture, @"Data Source=(LocalDB)\{1};AttachDBFileName={0};Integrated Security=True;", db.DbInfo, instanceName);
		}

	}
}
