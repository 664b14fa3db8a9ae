/*
 * Reports whether SQL Server LocalDB is usable, from a read-only registry lookup and from the
 * operating system version, and logs each check verbosely.
 */
using System;
using System.Data.SqlClient;
using static WellaBex.GCF;
using Microsoft.Win32;

namespace WellaBex.DataLayer
{
	internal static class SqlLocalDBHelper
	{
		public static bool Exists()
		{
			// The presence of this HKLM key alone is taken to mean LocalDB is installed.
			const string localDbRegPath = @"SOFTWARE\MICROSOFT\Microsoft SQL Server Local DB";
			bool result;
			// OpenSubKey returns null for a missing key instead of throwing, and using accepts a
			// null resource, so a missing key simply gives false.
			using (RegistryKey localDbKey = Registry.LocalMachine.OpenSubKey(localDbRegPath, false))
			{
				result = (localDbKey != null);
				LogService.LogVerbose("SqlLocalDBHelper.Exists: Checking registry key HKLM\\" + localDbRegPath + ":  {0}", result ? "exists" : "does not exist");
			}

			return result;
		}

		public static bool OsSupported
		{
			get
			{
				// Only the major version is compared, so any later Windows with major version 10
				// also passes.
				var osInfo = Environment.OSVersion;
				// Win_8(6.2), Win_7(6.1), Win_vista(6.0)
				bool result = osInfo.Platform == PlatformID.Win32NT && osInfo.Version.Major >= 6;
				LogService.LogVerbose(
					"SqlLocalDBHelper.OsSupported: Checking Environment's OSInfo: {3} OS.Platform=Win32NT({0}) and OS.Version.Major>=6 ({1}): result {2}",
					osInfo.Platform, osInfo.Version.Major, result, osInfo.VersionString);
				return result;
			}
		}

		public const string DB_DIRECTORY = "Data";
	}
}
