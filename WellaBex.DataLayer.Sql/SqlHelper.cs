/*
 * Wraps a DbCommand on a given connection and offers helpers to read a boolean scalar and to build
 * index DDL. The connection is opened if needed, and disposal undoes only what the wrapper itself
 * opened. SqlExpressionHelper formats with the invariant culture, so output does not vary with the
 * machine locale.
 */
using System;
using System.Data.Common;
using System.Data;
using System.Globalization;
using static WellaBex.GCF;

namespace WellaBex.DataLayer
{
	class SqlHelper : IDisposable
	{
		bool toCloseConnection;
		bool toDisposeCommand;
		DbCommand _cmd;

		/// <summary>
		/// Records whether it opened the connection, so Dispose closes only a connection it opened
		/// and leaves a caller's open connection open.
		/// </summary>
		public SqlHelper(DbConnection conn)
		{
			if (conn.State != System.Data.ConnectionState.Open)
			{
				toCloseConnection = true;
				conn.Open();
			}
			toDisposeCommand = true;
			_cmd = conn.CreateCommand();
		}

		public void Dispose()
		{
			if (toCloseConnection)
			{
				_cmd.Connection.Close();
			}
			if (toDisposeCommand)
				_cmd.Dispose();
		}

		public DbCommand Command
		{
			get
			{
				return _cmd;
			}
		}

		/// <summary>
		/// Null or DBNull gives null; any other scalar is converted to an integer, so 0 gives false
		/// and 1 or 2 give true.
		/// </summary>
		public bool? ExecuteBool()
		{
			var value = _cmd.ExecuteScalar();
			if (value == null || value == DBNull.Value)
				return null;
			return Convert.ToInt32(value, CultureInfo.InvariantCulture) != 0;
		}

		#region Index related methods

		public void SetSqlDropIndex(IndexInfo info)
		{
			this.Clear();
			_cmd.CommandText = String.Format(CultureInfo.InvariantCulture, "Drop index {0} On {1}", info.IndexName, info.TableName);
		}

		public void Clear()
		{
			_cmd.Parameters.Clear();
		}

		/// <summary>
		/// Parameters are cleared first. A unique index yields "Create Unique index IX on T (A)"; a
		/// non-unique one gets the same text with an empty modifier.
		/// </summary>
		public void SetSqlExecuteCreateIndex(IndexInfo info)
		{
			Clear();
			_cmd.CommandText = String.Format(CultureInfo.InvariantCulture, "Create {3} index {0} on {1} ({2})", info.IndexName, info.TableName, info.Columns, info.IsUnique ? "Unique" : "");
		}

		#endregion
	}
	public static class SqlExpressionHelper
	{
		public static string Format(string formatMask, params object[] pars)
		{
			return String.Format(CultureInfo.InvariantCulture, formatMask, pars);
		}
	}
}
