/*
 * Server connection data: base URI, database name, API key and connection mode.
 */
using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IServerConnectivityData
	{
		Uri BaseUri { get; }

		string DatabaseName { get; }

		string ApiKey { get; }

		ServerConnectionMode ConnectionMode { get; }
	}
}
