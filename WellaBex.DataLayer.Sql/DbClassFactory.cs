/*
 * Picks the database engine factory handed out for IDbFactory. Create first tries a factory type
 * named by the DbProvider value under the current user's Software\WellaBex registry key, and keeps
 * it only if it derives from MsSqlBaseDbFactory. Otherwise CreateSqlFactory chooses between three
 * factories: a remote server when a forced connection string is set, attached SQL Express files
 * when LocalDB is unsupported or absent, and LocalDB in all other cases. The constructor registers
 * the connection string and replication providers in the same service map that later resolves
 * these factories.
 */
using System;
using System.Data.SqlClient;
using System.Linq;
using WellaBex;
using WellaBex.Synchronization;
using Microsoft.Win32;

namespace WellaBex.DataLayer
{
	// used in PE to create best DB service - SQL LocalDB if supported, SQL Express if not
	[DefaultService(typeof(IClassFactory<IDbFactory>), true)]
	public class DbClassFactory : IClassFactory<IDbFactory>
	{
		internal const string REGKEY_PATH_ROOT = @"Software\WellaBex";
		internal const string SettingsChapterSql = @"SqlExpress";
		/// <summary>
		/// Evaluates to Software\WellaBex\SqlExpress.
		/// </summary>
		internal const string REGKEY_PATH_SQL = REGKEY_PATH_ROOT + @"\" + SettingsChapterSql;

		private IServiceMap _serviceMap;

		public DbClassFactory(IServiceMap serviceMap)
		{
			_serviceMap = serviceMap;
			_serviceMap.RegisterService<ISqlDbRemoteConnectionStringProvider, SqlDbRemoteConnectionStringProvider>(false);
			_serviceMap.RegisterService<IReplicationSqlProvider, SqlExpressReplicationSqlProvider>(true);
		}

		private IDbFactory CreateSqlFactory()
		{
			if (!string.IsNullOrEmpty(SqlDbRemoteConnectionStringProvider.DetectForceConnectionString()))
			{
				// when ForceConnectionString is specified, we prefer to connect straight to server regardless of LocalDB availability
				GCF.LogService.LogInformation(@"SqlDbRemoteConnectionStringProvider.DetectForceConnectionString detected, using SqlDbRemoteConnectionFactory");
				return _serviceMap.GetService<SqlDbRemoteConnectionFactory>();
			}

			// LocalDB is used only when both the OS check and the installation check pass; either
			// failure falls back to attached SQL Express files.
			if (!SqlLocalDBHelper.OsSupported)
			{
				GCF.LogService.LogInformation(@"SqlLocalDBHelper.OsSupported=False, using SqlExpressAttachedDbFactory");
				return _serviceMap.GetService<SqlExpressAttachedDbFactory>();
			}

			if  (!SqlLocalDBHelper.Exists())
			{
				GCF.LogService.LogInformation(@"SqlLocalDBHelper.Exists=False, using SqlExpressAttachedDbFactory");
				return _serviceMap.GetService<SqlExpressAttachedDbFactory>();
			}

			return _serviceMap.GetService<SqlLocalDbFactory>();
		}

		private IDbFactory CreateDefaultFactory()
		{
			string factoryTypeName = null;
			try
			{
				using (var key = Registry.CurrentUser.OpenSubKey(REGKEY_PATH_ROOT))
				{
					if (key != null)
					{
						factoryTypeName = key.GetValue(@"DbProvider") as string;
						if (!string.IsNullOrEmpty(factoryTypeName))
						{
							// Type.GetType with throwOnError true throws for an unknown type name,
							// and the cast throws for a service that is not an IDbFactory. Both
							// cases land in the catch below, which logs and returns null so that
							// Create falls back to detection.
							return (IDbFactory)_serviceMap.GetService(Type.GetType(factoryTypeName, true));
						}
					}
				}
			}
			catch (Exception ex)
			{
				GCF.LogService.Log(ex, @"Unable to create IDbFactory from type {0} specified by regkey {1}@{2}", factoryTypeName, REGKEY_PATH_ROOT, @"DbProvider");
			}
			return null;
		}

		#region IClassFactory<IDbFactory> Members

		public IDbFactory Create()
		{
			GCF.LogService.Log("Creating DbClassFactory in PE mode");

            IDbFactory factory = CreateDefaultFactory();
            // A registry override that is not an MS SQL factory is discarded, which leaves the
            // detection path to pick one.
            if (factory != null && !(factory is MsSqlBaseDbFactory))
                factory = null;

            factory = factory ?? CreateSqlFactory();
            GCF.LogService.Log(GCF.LogService.Format("Created DbClassFactory: {0}, {1}", factory.DbEngineInfo, factory.GetType().FullName));

			// Initialize is passed to GCF.ControlFlow.ExecuteAsync instead of being called here,
			// and the factory is returned right after.
			GCF.ControlFlow.ExecuteAsync(factory.Initialize);
			return factory;
		}

		#endregion

		#region Implementation of SqlDbRemoteConnectionStringProvider
		private class SqlDbRemoteConnectionStringProvider : ISqlDbRemoteConnectionStringProvider
		{
			public string ForceConnectionString { get { return DetectForceConnectionString(); } }

			public static string DetectForceConnectionString()
			{
				// Candidates are tried in order, and the first non-empty one that parses and names
				// a Data Source wins. For example, "Initial Catalog=x" is skipped, and a malformed
				// string is logged and skipped. A null result means no candidate qualified.
				foreach (object connectionString in GCF.Settings.GetSettingCandidates(SettingsChapterSql, "ForceConnectionString"))
				{
					var candidate = connectionString as string;
					if (string.IsNullOrEmpty(candidate))
						continue;

					try
					{
						var cs = new SqlConnectionStringBuilder(candidate);
						if (string.IsNullOrEmpty(cs.DataSource))
							continue;
						return candidate;
					}
					catch (Exception ex)
					{
						GCF.LogService.Log(ex, "Invalid ForceConnectionString setting");
					}
				}
				return null;
			}
		}
		#endregion
	}
}
