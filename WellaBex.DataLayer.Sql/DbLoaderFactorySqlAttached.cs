using WellaBex;

namespace WellaBex.DataLayer
{
	internal class DbLoaderFactorySqlAttached : DbLoaderFactoryFileBase
	{
		protected override bool? CheckStartupWhenInTerminalSessionAndNotRedirected()
		{
			base.CheckStartupWhenInTerminalSessionAndNotRedirected();
			// this would prohibit attaching files from local data, causing it to fail. having it raundom will lead to restarting database all the time, resulting in performance loss.
			// unless user allows it, prohibit running
			var val = GCF.Settings.GetSettingBool(DbClassFactory.SettingsChapterSql, "AllowTerminalSession");
			// The SqlExpress chapter setting is checked first, then the root-level setting; either
			// one set to true allows startup.
			if (val == true || GCF.Settings.GetSettingBool("", "AllowTerminalSession") == true)
				return true;
			// Turns on full tracing and repeats the lookup so the log shows where
			// AllowTerminalSession was searched.
			GCF.Settings.FullTrace = true;
			GCF.Settings.GetSettingBool(DbClassFactory.SettingsChapterSql, "AllowTerminalSession");
			GCF.LogService.LogInformation("To bypass this, set AllowTerminalSession setting to true");
			GCF.LogService.ShowWarning("Local configuration prohibits starting up in a terminal session. Please check logs on how to set AllowTerminalSession to true.");
			return false;
		}
		#region Implementation of DbLoaderFactoryFileBase
		/// <summary>
		/// Each database is an mdf with a companion NAME_log.ldf; both are moved, restored and
		/// deleted together.
		/// </summary>
		public DbLoaderFactorySqlAttached(string rootFolder)
			: base(rootFolder, "mdf", new ExtensionInfo
				{
					Extension = "ldf", FileSuffix = "_log"
				})
		{
		}

		public override bool CopyManifest(string xmlPath, string password, string targetDbName, string targetPassword)
		{
			return false;
		}

		public override bool AllowCreate
		{
			get { return false; }
		}

		public override IDbConnectionInstance GetConnection(DbName dbName)
		{
			return new DbConnectionInstanceSqlAttached();
		}
		#endregion
	}
}
