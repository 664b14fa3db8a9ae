/*
 * Manages file-backed databases kept in one root folder: naming, locating, listing, deleting and
 * backing up each database's main file and its companion files. ResolveFullPath builds paths from
 * the database name plus each extension that allExtensions yields, and EnumerateFiles feeds those
 * paths to the delete and backup methods. A backup is the same path with .bak appended. Subclasses
 * supply the connection details, the creation rules and the terminal-session startup policy.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using WellaBex;

namespace WellaBex.DataLayer
{
	internal abstract class DbLoaderFactoryFileBase : IDbLoaderFactory
	{
		protected readonly string _rootFolder;
		private const string EXTENSION_XML = "xml";
		private string _mainExtension;

		protected internal struct ExtensionInfo
		{
			public string FileSuffix;
			public string Extension;
		}
		private ExtensionInfo[] _otherExtensions;

		#region IDbLoaderFactory Members

		public abstract bool AllowCreate { get; }

		public bool CheckStartup()
		{
			bool allow = true;
			try
			{
				// The terminal-session check below runs only when IsServerVersion returns true or
				// detection throws; on other systems startup is allowed.
				allow = IsServerVersion();
			}
			catch
			{
				// assume if cannot detect it correctly
				allow = true;
			}

			// but in terminal session mode and not redirected, this leads to data loss
			if (allow && SystemInformation.TerminalServerSession && _rootFolder.StartsWith(Path.GetFullPath(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)), StringComparison.CurrentCultureIgnoreCase))
			{
				// This applies only when the root folder lies under the local application data
				// folder; a null result from the hook falls through to allowing startup.
				var result = CheckStartupWhenInTerminalSessionAndNotRedirected();
				if (result.HasValue)
					return result.Value;
			}
			return true;
		}

		protected virtual bool? CheckStartupWhenInTerminalSessionAndNotRedirected()
		{
			GCF.LogService.ShowWarning("You are running WellaBex in terminal server session. You need to redirect database folder, otherwise your local database will be wiped out every time you logout, so all unsynchronized changes will be lost. Please refer to documentation for details.");
			return true;
		}

		public DbLoaderFactoryFileBase(string rootFolder, string mainExt, params ExtensionInfo[] otherExt)
		{
			_rootFolder = rootFolder;
			_mainExtension = mainExt;
			_otherExtensions = otherExt;
		}

		/// <summary>
		/// Fills gaps in source. A missing DbInfo takes localDbPath, and if it is still empty, a
		/// path built from Name. A DbInfo with no Name supplies the name; for example,
		/// C:\x\Sales.mdf gives Sales. LastAccessUtc is cleared, then set from the file's last
		/// write time only if the file exists.
		/// </summary>
		public DbName Resolve(DbName source, string localDbPath)
		{
			if (string.IsNullOrEmpty(source.DbInfo))
				source.DbInfo = localDbPath;
			if (string.IsNullOrEmpty(source.DbInfo))
			{
				if (!string.IsNullOrEmpty(source.Name))
					source.DbInfo = ResolveFullPath(source, MainExtensionInfo);
			}
			else if (string.IsNullOrEmpty(source.Name))
				source.Name = Path.GetFileNameWithoutExtension(source.DbInfo);

			source.LastAccessUtc = null;
			if (!string.IsNullOrEmpty(source.DbInfo))
			{
				FileInfo fi = new FileInfo(source.DbInfo);
				if (fi.Exists)
					source.LastAccessUtc = fi.LastWriteTimeUtc;
			}
			return source;
		}

		private ExtensionInfo MainExtensionInfo
		{
			get { return new ExtensionInfo { Extension = _mainExtension }; }
		}

		/// <summary>
		/// Yields the main extension first, then the extra extensions in order, then xml with an
		/// empty suffix unless excludeXml is set.
		/// </summary>
		private IEnumerable<ExtensionInfo> allExtensions(bool excludeXml)
		{
			var mainExtInfo = MainExtensionInfo;
			yield return mainExtInfo;
			if (_otherExtensions != null)
			{
				foreach (var ext in _otherExtensions)
					yield return mainExtInfo = ext;
			}
			if (!excludeXml)
				yield return new ExtensionInfo() { Extension = EXTENSION_XML, FileSuffix = "" };
		}

		public IEnumerable<DbName> GetDbNames()
		{
			DirectoryInfo di = new DirectoryInfo(_rootFolder);
			// Lists only main-extension files. LastAccessUtc prefers the write time of a
			// same-named .xml file beside the main file and falls back to the main file's own.
			foreach (var fi in di.GetFiles("*." + _mainExtension))
			{
				var xmlFi = new FileInfo(Path.ChangeExtension(fi.FullName, EXTENSION_XML));
				yield return new DbName
				{
					Name = Path.GetFileNameWithoutExtension(fi.Name),
					DbInfo = fi.FullName,
					LastAccessUtc = (xmlFi.Exists ? xmlFi : fi).LastWriteTimeUtc
				};
			}
		}

		public bool AllowDelete { get { return true; } }

		public bool Exists(DbName name)
		{
			var path = ResolveFullPath(name, MainExtensionInfo);
			if (string.IsNullOrEmpty(path))
				return false;
			return File.Exists(path);
		}

		/// <summary>
		/// Returns null for an empty Name, which callers treat as no file. If the cleaned name is
		/// Main and the extension is ldf with suffix _log, the result is Main_log.ldf in the root
		/// folder.
		/// </summary>
		private string ResolveFullPath(DbName dbName, ExtensionInfo ext)
		{
			if (string.IsNullOrEmpty(dbName.Name))
				return null;
			var fileName = FileServices.GetValidFileName(dbName.Name, '_');
			return Path.Combine(_rootFolder, fileName + (ext.FileSuffix ?? "") + '.' + ext.Extension);
		}

		public bool RemoveBackup(DbName name)
		{
			foreach (var filePath in EnumerateFiles(name, false))
			{
				var bakPath = GetBackupPath(filePath);
				if (File.Exists(bakPath))
					File.Delete(bakPath);
			}
			return true;
		}

		private IEnumerable<string> EnumerateFiles(DbName dbName, bool checkExists, bool excludeXml = false)
		{
			foreach (var ext in allExtensions(excludeXml))
			{
				var filePath = ResolveFullPath(dbName, ext);
				if (!string.IsNullOrEmpty(filePath) && (!checkExists || File.Exists(filePath)))
					yield return filePath;
			}
		}

		public bool SupportsBackup { get { return true; } }

		private static string GetBackupPath(string filePath)
		{
			return filePath + ".bak";
		}

		public bool MoveToBackup(DbName name)
		{
			try
			{
				var src = new List<string>();
				var dst = new List<string>();
				// The xml file is left out, so it is neither backed up nor restored. Stale backups
				// are deleted and sources are collected before any move, so the moves do not
				// collide with old .bak files.
				foreach (var filePath in EnumerateFiles(name, false, true))
				{
					var bakPath = GetBackupPath(filePath);
					if (File.Exists(bakPath))
						File.Delete(bakPath);
					if (File.Exists(filePath))
					{
						src.Add(filePath);
						dst.Add(bakPath);
					}
				}
				for (int i = 0; i < src.Count; i++)
					File.Move(src[i], dst[i]);
				return true;
			}
			catch (Exception ex)
			{
				GCF.LogService.Log(ex, name.ToString());
				return false;
			}
		}

		public bool HasBackup(DbName name)
		{
			// Returns true only when every non-xml candidate path has a .bak file. An empty Name
			// yields no candidates, so the result is false.
			bool found = false;
			foreach (var filePath in EnumerateFiles(name, false, true))
			{
				var bakPath = GetBackupPath(filePath);
				if (!File.Exists(bakPath))
					return false;
				found = true;
			}
			return found;
		}

		public bool RestoreFromBackup(DbName name)
		{
			try
			{
				var src = new List<string>();
				var dst = new List<string>();
				// Live files are deleted before the backups are moved back, because File.Move
				// fails on an existing target. The result is true only if at least one backup was
				// restored.
				foreach (var filePath in EnumerateFiles(name, false, true))
				{
					var bakPath = GetBackupPath(filePath);
					if (File.Exists(filePath))
						File.Delete(filePath);
					if (File.Exists(bakPath))
					{
						src.Add(bakPath);
						dst.Add(filePath);
					}
				}
				for (int i = 0; i < src.Count; i++)
					File.Move(src[i], dst[i]);
				return src.Count > 0;
			}
			catch (Exception ex)
			{
				GCF.LogService.Log(ex, name.ToString());
				return false;
			}
		}

		public void Delete(DbName dbName)
		{
			// Unlike the backup methods, this includes the xml file and skips paths that do not
			// exist.
			foreach (var filePath in EnumerateFiles(dbName, true))
				File.Delete(filePath);
		}

		public virtual bool CanCreateNewDatabase { get { return true; } }

		public bool IsSame(DbName value, DbName other)
		{
			// Two empty DbInfo values count as the same, and one empty value counts as different.
			// Otherwise full paths are compared ignoring case, with a fallback to the raw strings
			// if GetFullPath throws.
			if (string.IsNullOrEmpty(value.DbInfo))
				return string.IsNullOrEmpty(other.DbInfo);
			if (string.IsNullOrEmpty(other.DbInfo))
				return false;
			try
			{
				return string.Equals(Path.GetFullPath(value.DbInfo ?? ""), Path.GetFullPath(other.DbInfo ?? ""), StringComparison.OrdinalIgnoreCase);
			}
			catch
			{
				return string.Equals(value.DbInfo, other.DbInfo, StringComparison.OrdinalIgnoreCase);
			}
		}

		public abstract IDbConnectionInstance GetConnection(DbName dbName);
		#endregion

		public abstract bool CopyManifest(string xmlPath, string password, string targetDbName, string targetPassword);
		#region IDbLoaderFactory Members

		public string GetDbPath(DbName source)
		{
			if (string.IsNullOrEmpty(source.DbInfo))
				return ResolveFullPath(source, MainExtensionInfo);
			return source.DbInfo;
		}

		public bool CanSyncOnClientSide { get { return true; } }

		private static bool IsServerVersion()
		{
			using (var mc = new System.Management.ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem"))
			{
				foreach (var moItem in mc.Get())
				{
					// The first operating system instance decides: any ProductType other than 1
					// counts as a server, and no instances gives false.
					var productType = (UInt32)moItem.GetPropertyValue("ProductType");
					// https://msdn.microsoft.com/en-us/library/windows/desktop/aa394239%28v=vs.85%29.aspx
					return productType != 1;
				}
			}
			return false;
		}
		#endregion
	}
}
