/*
 * Serves databases from a SQL Server Express instance, either by attaching a database file or by
 * naming an existing catalog. Server name, login and integrated-security choice are read lazily
 * from settings and cached after the first read, and each can be overridden through its setter.
 * StartEngine tries to bring the Windows service of a local named instance to Running. DetachDb
 * drops the database through the base class's server-context execution, and
 * GetLocalConnectionString combines the settings into one of two connection-string forms.
 */
using System;
using System.Data.SqlClient;
using System.ServiceProcess;
using System.Collections.Generic;
using System.Security.Principal;
using static WellaBex.GCF;

namespace WellaBex.DataLayer
{
	public class SqlExpressAttachedDbFactory : MsSqlAttachedDbFactory
	{
		private string _sqlServerName = null;
		/// <summary>
		/// The "SqlExpress"/"DataSourceName" setting wins; a blank value falls back to the
		/// application's default SqlServerName, and the result is cached for later reads.
		/// </summary>
		public virtual string SqlServerName
		{
			get
			{
				if (_sqlServerName == null)
				{
					_sqlServerName = WellaBex.GCF.Settings.GetSettingString("SqlExpress", "DataSourceName");
					if (string.IsNullOrWhiteSpace(_sqlServerName))
					{
						_sqlServerName = DataLayer.Properties.Settings.Default.SqlServerName;
					}
				}
				return _sqlServerName;
			}
			set
			{
				_sqlServerName = value;
			}
		}
		private string _useLogin;
		public virtual string UseLogin
		{
			get { return _useLogin ?? (_useLogin = DataLayer.Properties.Settings.Default.UseLogin); }
			set { _useLogin = value; }
		}

		/// <summary>
		/// When true, StartEngine leaves the service alone and the attach-style connection string
		/// requests a user instance.
		/// </summary>
		public bool UserInstance { get; set; }

		private bool? _useIntegratedSecurity;
		public virtual bool UseIntegratedSecurity
		{
			get
			{
				if (!_useIntegratedSecurity.HasValue)
				{
					_useIntegratedSecurity = DataLayer.Properties.Settings.Default.UseIntegratedSecurity;
				}
				return _useIntegratedSecurity.Value;
			}
			set
			{
				_useIntegratedSecurity = value;
			}
		}

		/// <summary>
		/// Only a local named instance is handled: ".\SQLEXPRESS" splits into "." and "SQLEXPRESS"
		/// and maps to service "MSSQL$SQLEXPRESS". A name without a backslash, or with any host
		/// other than ".", returns at once.
		/// </summary>
		public override void StartEngine()
		{
			if (UserInstance)
				return;
			var info = SqlServerName.Split('\\');
			if (info.Length <= 1)
				return;
			if (info[0] != ".")
				return;
			// Set before the start attempt and cleared only if the service reports Running after
			// waiting up to 10 seconds, so a failed or thrown start still ends in the user
			// notification below.
			bool notifyNotRunning = false;
			try
			{
				var service = "MSSQL$" + info[1].ToUpperInvariant();

				using (var controller = new ServiceController(service))
				{
					var state = controller.Status;
					if (state != ServiceControllerStatus.Running)
					{
						notifyNotRunning = true;
						LogService.Log("Status of service {0} is {1}, not Running; attempting to start service", service, state);
						controller.Start();
						controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds (10));
						if (controller.Status == ServiceControllerStatus.Running)
							notifyNotRunning = false;
					}
				}
			}
			catch (Exception ex)
			{
				LogService.Log(ex, "Starting SQL server named " + SqlServerName);
				// The failure log is followed by a note when the current Windows user lacks the
				// Administrator role.
				WindowsIdentity identity = WindowsIdentity.GetCurrent();
				WindowsPrincipal principal = new WindowsPrincipal(identity);
				if (!principal.IsInRole(WindowsBuiltInRole.Administrator))
				{
					LogService.Log("User DOES NOT have administrative permissions");
				}
			}
			if (notifyNotRunning)
			{
				LogService.Notify(new Exception("SQL Express service not running, please start service from Administrative tools"), "SQL Express service not running, please start service from Administrative tools");
			}
		}

		public override void StopEngine()
		{
			// cannot stop engine
		}

		public override string Name
		{
			get { return "SqlExpressAttached"; }
		}

		public override bool AttachDb (DbName name)
		{
			return true;
		}
		
		/// <summary>
		/// Order matters: backup history is removed first. SINGLE_USER WITH ROLLBACK IMMEDIATE then
		/// rolls back and disconnects other sessions, so DROP DATABASE is not blocked by open
		/// connections.
		/// </summary>
		IEnumerable<string> DropDbStatements
		{
			get
			{
				yield return "EXEC msdb.dbo.sp_delete_database_backuphistory @database_name = @dbname";
				yield return "ALTER DATABASE [{0}] SET  SINGLE_USER WITH ROLLBACK IMMEDIATE";
				yield return "DROP DATABASE [{0}]";
			}
		}

		protected virtual string GetDbName(DbName name)
		{
			return name.DbInfo;
		}

		/// <summary>
		/// Wraps the value in double quotes and doubles any inner quote, so ab"c becomes "ab""c"
		/// and null becomes "". A semicolon inside a password therefore cannot split the connection
		/// string.
		/// </summary>
		private static string QuoteConnectionValue(string value)
		{
			return "\"" + (value ?? "").Replace("\"", "\"\"") + "\"";
		}
		/// <summary>
		/// The name comes from the overridable GetDbName, which returns DbInfo unless a subclass
		/// changes it.
		/// </summary>
		public override bool DetachDb(DbName name)
		{
			ExecuteInServerContext(name, DropDbStatements, null, GetDbName(name));
			return true;
		}

		/// <summary>
		/// With UseDbNameInsteadOfAttach, DbInfo is the catalog name. Otherwise it is the file
		/// given as AttachDbFilename, with the user-instance flag and a pool of 1 to 10
		/// connections. Both forms carry the configured login, the quoted password and the
		/// integrated-security flag.
		/// </summary>
		public override string GetLocalConnectionString(DbName db, IUserPassword password)
		{
			if (UseDbNameInsteadOfAttach)
			{
				return SqlExpressionHelper.Format("Data Source={1};Initial Catalog={0};User Id={2};Password={3};Integrated Security={4};Persist Security Info=true;",
					db.DbInfo, SqlServerName, UseLogin, QuoteConnectionValue(password == null ? "" : password.Plain), (UseIntegratedSecurity) ? "true" : "false");
			}
			return SqlExpressionHelper.Format("Data Source={1}; AttachDbFilename={0};user instance={5};User Id={2};Password={3};Integrated Security={4};Persist Security Info=true;Pooling=true;Min Pool Size=1;Max Pool Size=10;", db.DbInfo, SqlServerName, UseLogin, QuoteConnectionValue(password == null ? "" : password.Plain), (UseIntegratedSecurity) ? "true" : "false", (UserInstance) ? "true" : "false");


		}
	}

}
