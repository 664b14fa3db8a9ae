/*
 * Same credential rules as DbConnectionInstanceInfo, but read from
 * Settings.Default.UseIntegratedSecurity on every property access, so a changed setting applies at
 * once.
 */
using WellaBex;
using WellaBex.DataLayer.Properties;

namespace WellaBex.DataLayer
{
	internal class DbConnectionInstanceSqlAttached : IDbConnectionInstance
	{
		#region IDbConnectionInstance Members

		public bool AllowDefaultLogOn { get { return Settings.Default.UseIntegratedSecurity; } }

		public bool RequireUserName { get { return !Settings.Default.UseIntegratedSecurity; } }

		public bool RequirePassword { get { return !Settings.Default.UseIntegratedSecurity; } }
		#endregion
	}
}
