/*
 * Adapts a fixed SQL Server connection string, supplied from outside, to the database factory
 * contract used elsewhere in the data layer. SqlDbRemoteConnectionFactory reads the template from
 * its provider on every use and fills in the database and password tokens. It passes the result to
 * SqlServerRemoteFactory, which exposes the single catalog named in that string. Engine start and
 * stop do nothing, and attach, delete, backup and create operations are refused or reported as
 * unsupported.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SqlClient;
using static WellaBex.GCF;
using System.IO;
using System.Data.SqlLocalDb;
using Microsoft.Win32;
using System.Net.NetworkInformation;

namespace WellaBex.DataLayer
{
	public interface ISqlDbRemoteConnectionStringProvider
	{
		string ForceConnectionString { get; }
	}
	public class SqlDbRemoteConnectionFactory : MsSqlBaseDbFactory
	{
		ISqlDbRemoteConnectionStringProvider connStrProvider;
		public SqlDbRemoteConnectionFactory(ISqlDbRemoteConnectionStringProvider provider)
		{
			connStrProvider = provider;
		}

		public override void StopEngine()
		{
		}

		public override void StartEngine()
		{
		}

		public override bool DetachDb(DbName name)
		{
			return false;
		}

		public override bool AttachDb(DbName name)
		{
			throw new NotSupportedException();
		}

		public override string Name
		{
			get { return "SqlDbRemoteConnectionFactory"; }
		}

		/// <summary>
		/// Read from the provider on each access; a null or empty template raises
		/// ArgumentNullException rather than yielding an empty connection string.
		/// </summary>
		string ForceConnectionString
		{
			get
			{
				if (string.IsNullOrEmpty(connStrProvider.ForceConnectionString))
					throw new ArgumentNullException();
				return connStrProvider.ForceConnectionString;
			}
		}

		/// <summary>
		/// Token substitution: template "Server=s;Initial Catalog=%D%;Password=%P%" with DbInfo
		/// "Sales" and a null password gives "Server=s;Initial Catalog=Sales;Password=".
		/// </summary>
		public override string GetLocalConnectionString(DbName db, IUserPassword password)
		{
			return ForceConnectionString.Replace("%D%", db.DbInfo).Replace("%P%", password == null ? "" : password.Plain);
		}

		/// <summary>
		/// No password is supplied here, so any %P% token is empty in the string the remote factory
		/// holds.
		/// </summary>
		IDbLoaderFactory CreateRemoteFactory(DbName name)
		{
			string conStr = GetLocalConnectionString(name, null);
			return new SqlServerRemoteFactory(new SqlConnectionStringBuilder(conStr));
		}

		public override IDbLoaderFactory GetFactory(DbName name)
		{
			return CreateRemoteFactory(name);
		}
		/// <summary>
		/// The folder argument plays no part; a new default DbName fills the template.
		/// </summary>
		public override IDbLoaderFactory GetFactory(string rootInfoFolder)
		{
			return this.CreateRemoteFactory(new DbName()); 
		}
	}

	class SqlServerRemoteFactory : IDbLoaderFactory
	{
		SqlConnectionStringBuilder _connectionString;
		public SqlServerRemoteFactory(SqlConnectionStringBuilder connectionString)
		{
			_connectionString = connectionString;
		}
		public bool CheckStartup()
		{
			return true;
		}

		/// <summary>
		/// An InitialCatalog containing a directory separator is treated as a file path and cut to
		/// its file name without extension, e.g. "C:\data\Sales.mdf" gives "Sales" on Windows. If
		/// that throws or yields an empty string, the raw value is returned.
		/// </summary>
		string DbName
		{
			get
			{
				string name = _connectionString.InitialCatalog;
				if (name.Contains (Path.DirectorySeparatorChar))
				{
					try
					{
						var temp = Path.GetFileNameWithoutExtension(name);
						if (!string.IsNullOrEmpty(temp))
							return temp;
					}
					catch
					{
					}
				}
				return name;
			}
		}

		/// <summary>
		/// Exactly one database is listed: the catalog of the wrapped connection string.
		/// </summary>
		public IEnumerable<DbName> GetDbNames()
		{
			yield return new DbName { Name = DbName };
		}

		public bool AllowDelete
		{
			get { return false; }
		}

		public bool CanSyncOnClientSide
		{
			get { return true; }
		}

		public bool AllowCreate
		{
			get { return false; }
		}

		public bool SupportsBackup
		{
			get { return false; }
		}

		public bool MoveToBackup(DbName name)
		{
			throw new NotSupportedException();
		}

		public bool RestoreFromBackup(DbName name)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// Case-insensitive match against that single catalog name, so "SALES" and "sales" both
		/// count as existing.
		/// </summary>
		public bool Exists(DbName name)
		{
			return string.Equals(name.Name, DbName, StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// Only the integrated-security flag of the connection string goes into the connection
		/// info; the database argument is not consulted.
		/// </summary>
		public IDbConnectionInstance GetConnection(DbName dbName)
		{
			return new DbConnectionInstanceInfo(_connectionString.IntegratedSecurity);
		}

		public void Delete(DbName name)
		{
			throw new NotSupportedException();
		}

		public bool HasBackup(DbName name)
		{
			return false;
		}

		public bool RemoveBackup(DbName name)
		{
			throw new NotSupportedException();
		}

		public bool CopyManifest(string xmlPath, string password, string targetDbName, string targetPassword) {
			throw new NotSupportedException();
		}

		public DbName Resolve(DbName source, string localDbPath)
		{
			return source;
		}

		public bool CanCreateNewDatabase
		{
			get { return false; }
		}

		/// <summary>
		/// Identity is decided by DbInfo alone, ignoring case.
		/// </summary>
		public bool IsSame(DbName value, DbName other)
		{
			return string.Equals(value.DbInfo, other.DbInfo, StringComparison.OrdinalIgnoreCase);
		}

		public string GetDbPath(DbName source)
		{
			return null;
		}
	}
}
