/*
 * Fixed credential rules for a database connection, set once from whether integrated security is
 * used.
 */
using WellaBex;
using WellaBex.DataLayer.Properties;

namespace WellaBex.DataLayer
{
	internal struct DbConnectionInstanceInfo : IDbConnectionInstance
	{
		private bool _allowDefaultLogon;
		private bool _requireUserName;
		private bool _requirePassword;

		#region IDbConnectionInstance Members

		public bool AllowDefaultLogOn
		{
			get { return _allowDefaultLogon; }
		}

		public bool RequireUserName
		{
			get { return _requireUserName; }
		}

		public bool RequirePassword
		{
			get { return _requirePassword; }
		}
		#endregion
		/// <summary>
		/// Integrated security allows default logon and needs neither a user name nor a password;
		/// without it, both are required and default logon is off.
		/// </summary>
		public DbConnectionInstanceInfo(bool useIntegratedSecurity)
		{
			this._allowDefaultLogon = useIntegratedSecurity;
			this._requireUserName = !useIntegratedSecurity;
			this._requirePassword = !useIntegratedSecurity;
		}
	}
}
